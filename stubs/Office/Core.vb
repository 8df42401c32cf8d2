' Stand-in for Microsoft.Office.Core (office.dll): the ribbon interfaces that the add-in implements
' and receives, with the members it calls.

Namespace Microsoft.Office.Core

    Public Interface IRibbonExtensibility
        Function GetCustomUI(RibbonID As String) As String
    End Interface

    Public Interface IRibbonControl
        ReadOnly Property Id As String
    End Interface

End Namespace
