' The Word stand-in: Word.exe [MAIN [DATA]] opens MAIN (UTF-8 text, merge fields «FieldName»), with
' DATA (CSV, ";", header row) as its data source, loads the add-in and shows the document's text
' under a ribbon tab with one button per ribbon button.
Imports Word = Microsoft.Office.Interop.Word

Public Module WordProgram

    ''' <summary>
    ''' Runs Word in an application domain of its own, as VSTO runs an add-in: there is no entry
    ''' assembly there, so the add-in's My.Application.Info describes the add-in.
    ''' </summary>
    <STAThread>
    Public Sub Main(Args As String())
        Dim Domain = AppDomain.CreateDomain("Serienbrief_PDF", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Domain.SetData("Args", Args)
        Domain.DoCallBack(AddressOf Run)
    End Sub

    Private Sub Run()
        Windows.Forms.Application.EnableVisualStyles()
        Dim App = Open(CType(AppDomain.CurrentDomain.GetData("Args"), String()))
        Windows.Forms.Application.Run(New frmWord(App, New AddInHost(App)))
    End Sub

    ''' <summary>A Word application with MAIN open and DATA as its data source, as given.</summary>
    Public Function Open(ParamArray Args As String()) As Word.Application
        Dim App As New Word.Application
        If Args.Length > 0 Then
            Dim Doc = App.Documents.Open(Args(0))
            If Args.Length > 1 Then Doc.MailMerge.OpenDataSource(Args(1))
        End If
        Return App
    End Function

End Module

Public Class frmWord
    Inherits Form

    Private ReadOnly _Application As Word.Application
    Private ReadOnly _Text As New TextBox With {.Name = "tboDocument", .Multiline = True, .ReadOnly = True, .TabStop = False, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Both, .BackColor = Drawing.Color.White, .Font = New Drawing.Font(Drawing.FontFamily.GenericSansSerif, 11)}

    Public Sub New(Application As Word.Application, Host As AddInHost)
        _Application = Application
        Size = New Drawing.Size(900, 600)
        Dim Ribbon As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 64, .Padding = New Padding(6)}
        Ribbon.Controls.Add(New Label With {.Text = Host.TabLabel, .AutoSize = True, .Font = New Drawing.Font(Font, Drawing.FontStyle.Bold), .Margin = New Padding(3, 12, 12, 3)})
        For Each Button In Host.Buttons
            Dim Id = Button.Key
            Dim RibbonButton As New Button With {.Name = Id, .Text = Button.Value, .AutoSize = True, .Height = 44}
            AddHandler RibbonButton.Click, Sub()
                                               Try
                                                   Host.Click(Id)
                                               Catch ex As Exception
                                                   MessageBox.Show(ex.ToString, "Word", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                               End Try
                                           End Sub
            Ribbon.Controls.Add(RibbonButton)
        Next
        Controls.Add(_Text)
        Controls.Add(Ribbon)
        AddHandler _Application.DocumentChange, AddressOf ShowDocument
        ShowDocument()
    End Sub

    Private Sub ShowDocument()
        If _Application.Documents.Count = 0 Then
            Text = "Word"
            _Text.Text = ""
        Else
            Text = _Application.ActiveDocument.Name & " - Word"
            _Text.Text = _Application.ActiveDocument.Content.Text.Replace(ChrW(12), vbLf & "----- Seitenumbruch -----" & vbLf).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End If
    End Sub

End Class
