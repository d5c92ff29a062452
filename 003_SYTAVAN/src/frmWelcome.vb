''' <summary>
''' Shows a welcome screen with a title stack and a progress bar, and later a single warning message
''' once the OK button appears. Loading pins GlobalConsts.Zast to the top-left at 250 by 150 and
''' lays out the tagged labels, footer and progress bar through Do_Labels. Clicking OK waits for the
''' bar to fill or five seconds to pass, then sets GlobalConsts.Zast_Close_Flag. User_Clicked_OK
''' links the click to the Closing handler, which ends the whole application only if the form closes
''' before OK was clicked.
''' </summary>
Public Class frmWelcome

#Region "Private VARIABELEN"
    ''' <summary>
    ''' Set only by the OK click and read on Closing to decide whether closing this form ends the
    ''' application.
    ''' </summary>
    Dim User_Clicked_OK As Boolean = False
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Form1_Load(ByVal sEnder As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalConsts.Zast.Top = 0
        GlobalConsts.Zast.Left = 0
        GlobalConsts.Zast.Height = 150
        GlobalConsts.Zast.Width = 250
        Text = GlobalConsts.WLWelcomeTo_Text & " " & GlobalConsts.WL_ELRELIO_WIM_Text & "-" & GlobalConsts.WLCalibration_Text & "-" & "V3.09"

        Do_Labels()
    End Sub


    Private Sub btnOk_Click(ByVal sEnder As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim Start_Ticks As Int32
        ' Limit on the wait in milliseconds, measured as the difference of two GetTickCount
        ' readings.
        Dim Max_Duration As Integer = 5000
        ProgressBar1.Visible = True
        Start_Ticks = GlobalConsts.GetTickCount
        User_Clicked_OK = True
        ' The loop never moves the bar itself. DoEvents lets other events run so the value can
        ' change, and the title shows value and maximum meanwhile. The wait ends when the bar is
        ' full or after 5000 ms, whichever comes first.
        Do While ProgressBar1.Value < ProgressBar1.Maximum
            Text = ProgressBar1.Value & "   " & ProgressBar1.Maximum
            System.Windows.Forms.Application.DoEvents()
            If (GlobalConsts.GetTickCount - Start_Ticks) > Max_Duration Then
                Exit Do
            End If


        Loop
        GlobalConsts.Zast_Close_Flag = True
    End Sub

    Private Sub frmWelcome_Closing(ByVal sEnder As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim g As Boolean = e.Cancel
        ' Closing is never actually cancelled. Cancel only carries the flag here and is reset to
        ' False below, so without an OK click the application is ended.
        e.Cancel = User_Clicked_OK
        If Not e.Cancel Then
            GlobalConsts.Do_End_Application()

        Else
            e.Cancel = False
        End If

    End Sub

#Region "FORM LOADING"
    Public Sub Do_Labels()
        LbLWelcomTo.Text = GlobalConsts.WLWelcomeTo_Text
        LbL_ELRELIO_WIM.Text = GlobalConsts.WL_ELRELIO_WIM_Text
        LbLCalib.Text = GlobalConsts.WLCalibration_Text & "-" & "V3.09"
        LbLAutosize.Text = LbLCalib.Text
        Dim Con As Control
        Dim d, b As Single
        Dim Biggest_W, Biggest_H As Integer
        Biggest_W = 0
        Biggest_H = 0


        'Bepaal de breedste label
        For Each Con In Me.Controls
            If Con.Tag = "LBL" Then
                LbLAutosize.Text = Con.Text & "    "
                Con.Font = LbLAutosize.Font
                If Biggest_W < LbLAutosize.Width Then
                    Biggest_W = LbLAutosize.Width
                    Biggest_H = LbLAutosize.Height
                End If
            End If
        Next

        'Alle Labels breedte gelijk
        For Each Con In Me.Controls
            If Con.Tag = "LBL" Then
                Con.Width = Biggest_W
                Con.Height = Biggest_H
            End If
        Next
        b = 20
        d = 20
        ' Puts 30% of the leftover height above the three stacked labels and centres them
        ' horizontally. For example, a 300 by 400 form with 40 by 200 labels gives top
        ' 0.3*(300-120)=54 and left 0.5*(400-200)=100.
        b = 0.3 * (Me.Height - (3 * Biggest_H))
        d = 0.5 * (Me.Width - (1 * Biggest_W))

        LbLWelcomTo.Top = b
        LbL_ELRELIO_WIM.Top = LbLWelcomTo.Top + LbLWelcomTo.Height
        LbLCalib.Top = LbL_ELRELIO_WIM.Top + LbL_ELRELIO_WIM.Height
        LbLCalib.Height = LbLCalib.Height


        LbLWelcomTo.Left = d
        LbL_ELRELIO_WIM.Left = d
        LbLCalib.Left = d

        LBLFoot.Text = ""
        LBLFoot.Left = LbLCalib.Left
        LBLFoot.Top = LbLCalib.Top + LbLCalib.Height

        LBLFoot.Width = LbLCalib.Width
        ' The footer is a thin gap of 20% of a label's height, so the progress bar sits just below
        ' the stack at the same width.
        LBLFoot.Height = 0.2 * LbLCalib.Height
        ProgressBar1.Top = LBLFoot.Top + LBLFoot.Height
        ProgressBar1.Left = LBLFoot.Left
        ProgressBar1.Width = LBLFoot.Width

        b = 32
        d = 8

    End Sub

    Private Sub btnOk_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.VisibleChanged
        If btnOk.Visible Then
            LbL_ELRELIO_WIM.Visible = False
            LbLWelcomTo.Visible = False
            LbLCalib.Visible = False
            LBLFoot.Visible = False

            ' The master form's lock flag picks the message. This label then replaces the hidden
            ' title stack, and the progress bar moves under it.
            If GlobalConsts.Master_M_Form.Flag_Locked_Forever Then
                GlobalConsts.Zast.LbLWelcome.Text = GlobalConsts.cNext1_Card_is_Locked_Forever
            Else
                GlobalConsts.Zast.LbLWelcome.Text = GlobalConsts.gsFirst_Warning
            End If

            LbLWelcome.Font = New Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
            LbLWelcome.BackColor = Color.LightBlue
            LbLWelcome.ForeColor = Color.Black

            ProgressBar1.Top = LbLWelcome.Top + LbLWelcome.Height
            ProgressBar1.Left = LbLWelcome.Left
            ProgressBar1.Width = LbLWelcome.Width
            LbLWelcome.Visible = True
            Refresh()
        End If
    End Sub


#End Region

End Class
