' Defines enums for message box button sets, default focus button and icon type. The button-set
' values 1, 2, 4 and 8 are distinct powers of two.
Option Explicit On 


Public Class MBX
    ' --------------------------------------------------------------------------
    '   Enums - Used to make the code more intuitive and easier to follow
    ' --------------------------------------------------------------------------
    Enum MsgBxBtn
        YesNo = 1
        YesNoCancel = 2
        Ok = 4
        OkCancel = 8
    End Enum

    Enum MsgBxFocus
        Button1 = 1
        Button2 = 2
        Button3 = 3
    End Enum

    Enum MsgBxIcon
        ''' <summary>
        ''' The leading "i" probably stops this member clashing with the Error keyword.
        ''' </summary>
        iError = 1
        Exclamation = 2
        Information = 3
        Question = 4
        Warning = 5
    End Enum
    ' --------------------------------------------------------------------------
End Class
