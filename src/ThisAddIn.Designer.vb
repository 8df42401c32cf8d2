'------------------------------------------------------------------------------
' The designer part of ThisAddIn: the host's Application and Globals.ThisAddIn.
'------------------------------------------------------------------------------

Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend WithEvents Application As Microsoft.Office.Interop.Word.Application

    Public Sub New(ByVal serviceProvider As Global.System.IServiceProvider)
        MyBase.New(serviceProvider)
    End Sub

    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.Word.Application)(GetType(Microsoft.Office.Interop.Word.Application), "Application")
        Globals.ThisAddIn = Me
    End Sub

End Class

Partial Friend NotInheritable Class Globals

    Private Sub New()
    End Sub

    ''' <summary>The add-in that the host loaded last.</summary>
    Friend Shared ThisAddIn As ThisAddIn

End Class
