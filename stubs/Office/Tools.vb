' Stand-in for Microsoft.Office.Tools.AddInBase, the base class of a VSTO add-in: the host hands in
' its Application through an IServiceProvider, calls Initialize, raises Startup and asks for the
' ribbon, as the VSTO runtime does. Only what the add-in uses.

Namespace Microsoft.Office.Tools

    Public MustInherit Class AddInBase
        Private ReadOnly _ServiceProvider As IServiceProvider

        Public Event Startup As EventHandler

        Protected Sub New(ServiceProvider As IServiceProvider)
            _ServiceProvider = ServiceProvider
        End Sub

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
            Return Nothing
        End Function

        Protected Function GetHostItem(Of T)(Type As Type, PrimaryCookie As String) As T
            Return CType(_ServiceProvider.GetService(Type), T)
        End Function

        ''' <summary>What the host calls when it loads the add-in: Initialize, then Startup.</summary>
        Public Sub Load()
            Initialize()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Function GetRibbon() As Microsoft.Office.Core.IRibbonExtensibility
            Return CreateRibbonExtensibilityObject()
        End Function
    End Class

End Namespace
