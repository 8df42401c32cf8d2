' Part of the Word stand-in: loads the add-in as Word does. It creates ThisAddIn with a service
' provider that hands out the Application, lets it initialize and raises Startup, then takes the
' ribbon XML and calls a button's onAction callback with an IRibbonControl carrying its id.
Imports Microsoft.Office.Core
Imports Word = Microsoft.Office.Interop.Word

Public Class AddInHost
    Implements IServiceProvider

    Private ReadOnly _Application As Word.Application
    Private ReadOnly _Ribbon As IRibbonExtensibility
    Private ReadOnly _CustomUI As XDocument

    Public Sub New(Application As Word.Application)
        _Application = Application
        Dim AddIn As New Serienbrief_PDF.ThisAddIn(Me)
        AddIn.Load()
        _Ribbon = AddIn.GetRibbon()
        _CustomUI = XDocument.Parse(_Ribbon.GetCustomUI("Microsoft.Word.Document"))
    End Sub

    Public ReadOnly Property TabLabel As String
        Get
            Return _CustomUI.Descendants().First(Function(e) e.Name.LocalName = "tab").@label
        End Get
    End Property

    ''' <summary>The ribbon's buttons: id and label.</summary>
    Public ReadOnly Property Buttons As List(Of KeyValuePair(Of String, String))
        Get
            Return _CustomUI.Descendants().Where(Function(e) e.Name.LocalName = "button").Select(Function(e) New KeyValuePair(Of String, String)(e.@id, e.@label)).ToList()
        End Get
    End Property

    ''' <summary>Calls the button's onAction callback; what it throws comes out unwrapped.</summary>
    Public Sub Click(Id As String)
        Dim OnAction = _CustomUI.Descendants().First(Function(e) e.Name.LocalName = "button" AndAlso e.@id = Id).@onAction
        Try
            _Ribbon.GetType().GetMethod(OnAction).Invoke(_Ribbon, {New RibbonControl(Id)})
        Catch ex As Reflection.TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
    End Sub

    Private Function GetService(ServiceType As Type) As Object Implements IServiceProvider.GetService
        Return If(ServiceType Is GetType(Word.Application), _Application, Nothing)
    End Function

    Private Class RibbonControl
        Implements IRibbonControl
        Private ReadOnly _Id As String

        Public Sub New(Id As String)
            _Id = Id
        End Sub

        Public ReadOnly Property Id As String Implements IRibbonControl.Id
            Get
                Return _Id
            End Get
        End Property
    End Class

End Class
