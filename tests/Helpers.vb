' Test helpers: Word started as the stand-in program starts it, the add-in's modal dialogs driven
' while they are shown, licence files in the add-in's licence folder, and the licence service
' stand-in on this machine.
Imports System.Runtime.ExceptionServices
Imports Word = Microsoft.Office.Interop.Word

Friend Class WordSession
    Friend ReadOnly Application As Word.Application
    Friend ReadOnly Host As AddInHost

    Friend Sub New(Application As Word.Application, Host As AddInHost)
        Me.Application = Application
        Me.Host = Host
    End Sub
End Class

''' <summary>A step: the next shown modal dialog that Matches gets Act.</summary>
Friend Class DialogStep
    Friend Matches As Func(Of Form, Boolean)
    Friend Act As Action(Of Form)
End Class

Friend Module Helpers

    Friend ReadOnly ExampleFolder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "example"))
    Friend ReadOnly MainDocument As String = Path.Combine(ExampleFolder, "Serienbrief.txt")
    Friend ReadOnly DataSource As String = Path.Combine(ExampleFolder, "Adressen.csv")
    Friend ReadOnly LicenseFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ZalraRen", "Serienbrief_PDF")
    Friend Const OutlookAccount As String = "anwender@example.org"
    Friend Const InvalidLicense As String = "<?xml version=""1.0"" encoding=""utf-8""?><LicenseFile><Lizenznehmer>Muster GmbH</Lizenznehmer><Ort>Musterstadt</Ort>" &
        "<Produkt>P</Produkt><Version>100</Version><Lizenzcode id=""001122334455"">0123456789ABCDEF</Lizenzcode></LicenseFile>"

    Private _LicenseServer As LicenseService.LicenseServer

    ''' <summary>
    ''' Word with MAIN and DATA open and the add-in loaded, as WordProgram.Main starts it, once the
    ''' Startup licence check has finished against the refusing licence service stand-in.
    ''' </summary>
    Friend Function StartWord(ParamArray Args As String()) As WordSession
        If _LicenseServer Is Nothing Then
            Dim Probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            Probe.Start()
            Dim Port = CType(Probe.LocalEndpoint, Net.IPEndPoint).Port
            Probe.Stop()
            _LicenseServer = New LicenseService.LicenseServer(Port)
            Environment.SetEnvironmentVariable("SERIENBRIEF_PDF_LICENSE_URL", "http://127.0.0.1:" & Port & "/api/GetLicenseVersionSerienbriefPdf")
            Environment.SetEnvironmentVariable("OUTLOOK_ACCOUNT", OutlookAccount)
        End If
        pLicenseState = 0
        Dim App = WordProgram.Open(Args)
        Dim Session As New WordSession(App, New AddInHost(App))
        Dim Deadline = DateTime.Now.AddSeconds(30)
        Do While pLicenseState = 0 AndAlso DateTime.Now < Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.NotEqual(0, CInt(pLicenseState))
        Return Session
    End Function

    Friend Function OnDialog(Of T As Form)(Act As Action(Of T), Optional Ready As Func(Of T, Boolean) = Nothing) As DialogStep
        Return New DialogStep With {.Matches = Function(f) TypeOf f Is T AndAlso (Ready Is Nothing OrElse Ready(CType(f, T))), .Act = Sub(f) Act(CType(f, T))}
    End Function

    ''' <summary>A message box: Act gets its text and returns the button to answer with.</summary>
    Friend Function OnMessageBox(Act As Func(Of String, DialogResult)) As DialogStep
        Return New DialogStep With {
            .Matches = Function(f) f.GetType().Name = "MessageBoxForm",
            .Act = Sub(f) f.DialogResult = Act(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))}
    End Function

    ''' <summary>
    ''' Runs Show (which opens a modal dialog) and hands each step the dialog it waits for, once
    ''' that dialog is the newest one shown. A step runs from the dialog's message loop, not from
    ''' the timer, so that a dialog it opens gets the next step. Fails when a step finds no dialog.
    ''' </summary>
    Friend Sub Run(Show As Action, ParamArray Steps As DialogStep())
        Dim Index As Integer
        Dim Posted As Boolean
        Dim Failure As Exception = Nothing
        Dim Deadline = DateTime.Now.AddSeconds(30)
        Dim Timer As New Timer With {.Interval = 50}
        AddHandler Timer.Tick,
            Sub()
                Dim Dialogs = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.Modal).ToList()
                If DateTime.Now > Deadline Then
                    If Failure Is Nothing AndAlso Index < Steps.Length Then Failure = New TimeoutException("Kein passender Dialog für Schritt " & (Index + 1) & ": " & String.Join(", ", Dialogs.Select(Function(f) f.GetType().Name)))
                    Dialogs.ForEach(Sub(f) f.DialogResult = DialogResult.Cancel)
                    Return
                End If
                Dim Shown = Dialogs.LastOrDefault()
                If Index >= Steps.Length OrElse Failure IsNot Nothing OrElse Posted OrElse Shown Is Nothing OrElse Not Steps(Index).Matches(Shown) Then Return
                Dim Current = Steps(Index)
                Index += 1
                Posted = True
                Shown.BeginInvoke(New MethodInvoker(
                    Sub()
                        Posted = False
                        Try
                            Current.Act(Shown)
                        Catch ex As Exception
                            Failure = ex
                            Deadline = DateTime.Now
                        End Try
                    End Sub))
            End Sub
        Timer.Start()
        Try
            Show()
        Finally
            Timer.Dispose()
        End Try
        If Failure IsNot Nothing Then ExceptionDispatchInfo.Capture(Failure).Throw()
        Assert.Equal(Steps.Length, Index)
    End Sub

    ''' <summary>A key typed into the form (its KeyPreview sees it first).</summary>
    Friend Sub PressKey(Form As Form, Key As Char)
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form, {New KeyPressEventArgs(Key)})
    End Sub

    Friend Function FindControl(Of T As Control)(Form As Form, Name As String) As T
        Return CType(Form.Controls.Find(Name, True).Single(), T)
    End Function

    ''' <summary>The newest open window holding the control Name (Excel's sheet, Outlook's mail).</summary>
    Friend Function WindowWith(Name As String) As Form
        Return Application.OpenForms.Cast(Of Form).Last(Function(f) f.Controls.ContainsKey(Name))
    End Function

    Friend Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "SerienbriefPdfTests", Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>A CSV data source in a new folder: the example's header and the given rows.</summary>
    Friend Function NewDataSource(ParamArray Rows As String()) As String
        Dim CsvFile = Path.Combine(NewFolder(), "Daten.csv")
        File.WriteAllLines(CsvFile, {File.ReadAllLines(DataSource)(0)}.Concat(Rows), Text.Encoding.UTF8)
        Return CsvFile
    End Function

    ''' <summary>The text of a PDF that the Word stand-in wrote (uncompressed, Latin-1).</summary>
    Friend Function PdfText(PdfFile As String) As String
        Return Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(PdfFile))
    End Function

    Friend Function FileNames(Folder As String) As String()
        Return Directory.GetFiles(Folder, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(Folder.Length + 1)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>Places the add-in's licence file; Dispose removes the folders it made.</summary>
    Friend Function PlaceLicenseFile(Content As String) As IDisposable
        Dim Root = Path.GetDirectoryName(LicenseFolder)
        Dim Existed = Directory.Exists(Root)
        Directory.CreateDirectory(LicenseFolder)
        File.WriteAllText(Path.Combine(LicenseFolder, "SELVEVIK_Lizenz.xml"), Content)
        Return New Cleanup(Sub() If Existed Then File.Delete(Path.Combine(LicenseFolder, "SELVEVIK_Lizenz.xml")) Else Directory.Delete(Root, True))
    End Function

    Private Class Cleanup
        Implements IDisposable
        Private ReadOnly _Action As Action

        Public Sub New(Action As Action)
            _Action = Action
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _Action()
        End Sub
    End Class

End Module
