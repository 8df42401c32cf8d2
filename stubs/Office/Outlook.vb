' Stand-in for the Outlook object model (Microsoft.Office.Interop.Outlook): only the members that the
' add-in calls, named and typed as in Outlook. One account, whose address is the environment variable
' OUTLOOK_ACCOUNT (no account while it is unset). Display shows the mail in a plain window; Send
' writes it as a text file into the folder Outlook-Gesendet in the temporary folder.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlAccountType
        olExchange = 0
        olImap = 1
        olPop3 = 2
        olHttp = 3
        olEas = 4
        olOtherAccount = 5
    End Enum

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlSaveAsType
        olTXT = 0
        olHTML = 5
    End Enum

    <ProgId("Outlook.Application")>
    Public Class Application
        Private ReadOnly _Session As New [NameSpace]

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return _Session
            End Get
        End Property

        Public Function CreateItem(ItemType As OlItemType) As Object
            ' Other item types throw here, while Outlook creates them.
            If ItemType <> OlItemType.olMailItem Then Throw New NotSupportedException("Nur E-Mails werden unterstützt.")
            Return New MailItem
        End Function
    End Class

    Public Class [NameSpace]
        Public ReadOnly Property Accounts As New Accounts(Environment.GetEnvironmentVariable("OUTLOOK_ACCOUNT"))
        Public ReadOnly Property DefaultStore As New Store
    End Class

    Public Class Accounts
        Private ReadOnly _Items As New List(Of Account)

        Friend Sub New(SmtpAddress As String)
            If Not String.IsNullOrEmpty(SmtpAddress) Then _Items.Add(New Account(SmtpAddress))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _Items.Count
            End Get
        End Property

        Public Function Item(Index As Object) As Account
            Return _Items(CInt(Index) - 1)
        End Function
    End Class

    Public Class Account
        Friend Sub New(SmtpAddress As String)
            Me.SmtpAddress = SmtpAddress
        End Sub

        Public ReadOnly Property SmtpAddress As String

        ''' <summary>
        ''' DisplayName is the SMTP address in this stub; Outlook gives the account's own name.
        ''' </summary>
        Public ReadOnly Property DisplayName As String
            Get
                Return SmtpAddress
            End Get
        End Property
    End Class

    Public Class Store
        ''' <summary>
        ''' A fixed name here; Outlook gives the default store's real name.
        ''' </summary>
        Public ReadOnly Property DisplayName As String = "Outlook-Datendatei"
    End Class

    Public Class MailItem
        Public Property [To] As String
        Public Property Subject As String
        Public Property Body As String
        Public Property HTMLBody As String

        Public Sub SaveAs(Path As String, Optional Type As Object = Nothing)
            ' Without Type this stub writes plain text, whereas Outlook then saves in its .msg
            ' format.
            If Type IsNot Nothing AndAlso CType(Type, OlSaveAsType) = OlSaveAsType.olHTML Then
                File.WriteAllText(Path, If(HTMLBody, "<html><body><pre>" & Net.WebUtility.HtmlEncode(Body) & "</pre></body></html>"), Encoding.UTF8)
            Else
                File.WriteAllText(Path, AsText(), Encoding.UTF8)
            End If
        End Sub

        Public Sub Send()
            Dim Folder = IO.Path.Combine(IO.Path.GetTempPath(), "Outlook-Gesendet")
            Directory.CreateDirectory(Folder)
            File.WriteAllText(IO.Path.Combine(Folder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & ".txt"), AsText(), Encoding.UTF8)
        End Sub

        Public Sub Display(Optional Modal As Object = Nothing)
            Dim Window As New Form With {.Text = If(Subject, "") & " - Nachricht", .Size = New Drawing.Size(600, 400)}
            Dim Box As New TextBox With {.Name = "tboMail", .Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical, .Text = AsText().Replace(vbLf, vbCrLf)}
            Window.Controls.Add(Box)
            If Modal IsNot Nothing AndAlso CBool(Modal) Then Window.ShowDialog() Else Window.Show()
        End Sub

        Private Function AsText() As String
            Return "An: " & [To] & vbLf & "Betreff: " & Subject & vbLf & vbLf & If(Body, HTMLBody)
        End Function
    End Class

End Namespace
