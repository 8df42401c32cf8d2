' Wraps an Outlook automation session and uses it to read the user's mail identity and to send or
' show a new mail. The constructor attaches to a running Outlook instance or starts one, and
' throws if neither works. Callers then set Email, Subject, HtmlBody or BodyText and, optionally,
' Filename before calling CreateNewMail. CreateNewMail builds one mail item from those fields, can
' save it as HTML, and then sends or displays it. Every public method except AccountTypeToString
' relies on the application object that the constructor sets.
Imports System.Runtime.InteropServices
Imports outl = Microsoft.Office.Interop.Outlook


Public Class clsOutlook

#Region "Private Member variables"

    ''' <summary>
    ''' Set only by the constructor and never Nothing once construction succeeds, so the other
    ''' methods use it without a null check.
    ''' </summary>
    Private _outlookApp As outl.Application


#End Region

#Region "Constants"

    ''' <summary>
    ''' This ProgID is used both to attach to a running instance and to start a new one.
    ''' </summary>
    Private Const _cOutlookApplication = "Outlook.Application"
    ''' <summary>
    ''' Message of the exception thrown when neither attaching nor starting produced an application
    ''' object.
    ''' </summary>
    Private Const _cErrorNoOutlook = "Microsoft Outlook wurde nicht gestartet."

#End Region

#Region "Properties"

    Private _Email As String
    Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = value
        End Set
    End Property

    Private _Subject As String
    Property Subject() As String
        Get
            Return _Subject
        End Get
        Set(ByVal value As String)
            _Subject = value
        End Set
    End Property

    Private _BodyText As String
    Property BodyText() As String
        Get
            Return _BodyText
        End Get
        Set(ByVal value As String)
            _BodyText = value
        End Set
    End Property

    Private _Filename As String
    Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(ByVal value As String)
            _Filename = value
        End Set
    End Property

    ''' <summary>
    ''' CreateNewMail prefers this over BodyText whenever it is not Nothing. An empty string still
    ''' counts as set and suppresses BodyText.
    ''' </summary>
    Private _HtmlBody As String
    Property HtmlBody() As String
        Get
            Return _HtmlBody
        End Get
        Set(ByVal value As String)
            _HtmlBody = value
        End Set
    End Property

    Private _ErrorMessage As String
    ReadOnly Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New()

        Try
            ' GetObject with the path omitted attaches only to an already running instance and
            ' throws when there is none. The error is swallowed so that the CreateObject fallback
            ' can run.
            _outlookApp = CType(GetObject(, _cOutlookApplication), outl.Application)
        Catch ex As Exception
        End Try

        If (_outlookApp Is Nothing) Then
            ' Starts Outlook from its ProgID when no running instance was found; failure again
            ' falls through to the check below.
            Try
                _outlookApp = CType(CreateObject(_cOutlookApplication), outl.Application)
            Catch ex As Exception
            End Try
        End If

        ' A single exception covers both failed attempts, so callers never get an instance with no
        ' application behind it.
        If (_outlookApp Is Nothing) Then
            Throw New Exception(_cErrorNoOutlook)
        End If

    End Sub

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Tries three sources in turn and returns the first non-empty one: the first account's SMTP
    ''' address, then its display name, then the default store's display name. It returns "" when
    ''' there are no accounts or when any COM call throws, because all errors are swallowed.
    ''' </summary>
    Public Function GetEmailAddress() As String

        Dim StrEmail As String = ""
        Dim OutlookAccount As outl.Account = Nothing
        Dim OutlookNameSpace As outl.NameSpace = Nothing

        Try
            ' Email-Adresse(n) auslesen
            OutlookNameSpace = _outlookApp.Session
            ' Collections in the Outlook object model start at 1, so Item(1) is the first account.
            If OutlookNameSpace.Accounts.Count >= 1 Then
                OutlookAccount = OutlookNameSpace.Accounts.Item(1)
                StrEmail = OutlookAccount.SmtpAddress
                If String.IsNullOrEmpty(StrEmail) Then
                    StrEmail = OutlookAccount.DisplayName
                    If String.IsNullOrEmpty(StrEmail) Then
                        StrEmail = OutlookNameSpace.DefaultStore.DisplayName
                    End If
                End If
                OutlookAccount = Nothing
                OutlookNameSpace = Nothing
            End If
        Catch ex As Exception
        End Try

        Return StrEmail

    End Function

    ''' <summary>
    ''' Never returns Nothing. olOtherAccount and any value not listed both give
    ''' "&lt;unbekannt&gt;".
    ''' </summary>
    Public Function AccountTypeToString(ByVal AccountType As outl.OlAccountType) As String

        Dim StrAccountType As String = Nothing

        Select Case AccountType
            Case outl.OlAccountType.olEas
                StrAccountType = "Exchange Active Sync (EAS)"
            Case outl.OlAccountType.olExchange
                StrAccountType = "Exchange"
            Case outl.OlAccountType.olHttp
                StrAccountType = "HTTP"
            Case outl.OlAccountType.olImap
                StrAccountType = "IMAP"
            Case outl.OlAccountType.olPop3
                StrAccountType = "POP3"
            Case outl.OlAccountType.olOtherAccount
                StrAccountType = "<unbekannt>"
            Case Else
                StrAccountType = "<unbekannt>"
        End Select

        Return StrAccountType

    End Function

    Public Sub CreateNewMail(Optional OnlyDisplaying As Boolean = False)

        Try

            Dim newMail As outl.MailItem = _
                CType(_outlookApp.CreateItem(outl.OlItemType.olMailItem),
                      outl.MailItem)

            newMail.To = _Email
            newMail.Subject = _Subject

            ' If both bodies are Nothing, the mail is created with no body text.
            If _HtmlBody IsNot Nothing Then
                newMail.HTMLBody = _HtmlBody
            ElseIf _BodyText IsNot Nothing Then
                newMail.Body = _BodyText
            End If

            ' Datei als HTML-Datei speichern
            If Not String.IsNullOrEmpty(Filename) Then
                ' The HTML copy is written before Send or Display, so it holds the mail exactly as
                ' composed here.
                newMail.SaveAs(Filename, outl.OlSaveAsType.olHTML)
            End If

            ' Mail senden oder anzeigen
            If Not (OnlyDisplaying) Then
                newMail.Send()
            Else
                newMail.Display()
            End If

            ' clean up
            newMail = Nothing

        Catch ex As Exception
            ' Only the message text is passed on, so the caller loses the original exception type
            ' and stack trace.
            Throw New Exception(ex.Message)
        End Try

    End Sub

#End Region

End Class
