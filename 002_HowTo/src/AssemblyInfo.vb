Imports System.Reflection

''' <summary>
''' The program's own assembly attributes, for the title bar and the About box.
''' </summary>
Public Class AssemblyInfo

    Private ReadOnly m_Assembly As [Assembly] = [Assembly].GetExecutingAssembly()

    Public ReadOnly Property Title() As String
        Get
            Dim attr As AssemblyTitleAttribute = CType(Attribute.GetCustomAttribute(m_Assembly, GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
            If attr Is Nothing OrElse attr.Title = "" Then Return m_Assembly.GetName().Name
            Return attr.Title
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return m_Assembly.GetName().Version.ToString()
        End Get
    End Property

End Class
