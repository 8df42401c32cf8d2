Public Class ThisAddIn

    ''' <summary>
    ''' Checks the licence with the address of the Outlook account; the check runs on while Word
    ''' goes on starting.
    ''' </summary>
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        clsFunctions.CheckLicense(clsFunctions.GetEmailAddress())
    End Sub

    Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
        Return New Ribbon()
    End Function

End Class
