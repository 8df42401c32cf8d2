' Gathers shared helpers for the add-in: existence checks for files and folders, Windows user and
' machine identity lookups through WMI, the assembly's location and version, per-user settings
' kept by the VB setting functions, and a license check. The members are Shared and mostly
' independent of each other. GetEmailAddress delegates to clsOutlook. CheckLicense writes its
' outcome into the p-prefixed license values for other code to read.
Imports System.IO
Imports System.Management
Imports Newtonsoft.Json
Imports System.IO.Directory
Imports System.Security.Principal
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Core
Imports System.Windows.Forms
Imports System.Net.Http

Public Class clsFunctions

    Public Shared Function ExistsFile(ByVal Filename As String) As Boolean

        Dim myResult As Boolean = False

        ' Any exception yields False, so an unusable path reads the same as a missing file.
        Try

            myResult = File.Exists(Filename)

        Catch ex As Exception

            ' no work

        End Try

        Return myResult

    End Function

    Public Shared Function DirectoryExists(ByVal DirectoryPath As String) As Boolean

        Dim myResult As Boolean = True

        ' Any exception, IO or otherwise, makes the result False.
        Try

            myResult = Directory.Exists(DirectoryPath)

        Catch ex As IOException

            myResult = False

        Catch ex As Exception

            myResult = False

        End Try

        Return myResult

    End Function

    Public Shared Function GetCurrentUserWithoutDomain() As String

        Dim myUser As String = WindowsIdentity.GetCurrent.Name
        Dim myResult As String
        ' The account name comes as domain or machine, a backslash, then the user, so MACHINE\name
        ' gives name; a name with no backslash, or one starting with it, is returned whole.
        Dim myPosition As Integer = myUser.IndexOf("\")

        If myPosition > 0 Then

            myResult = myUser.Substring(myPosition + 1)

        Else

            myResult = myUser

        End If

        Return myResult

    End Function

    Public Shared Function AskUser(ByVal Question As String) As System.Windows.Forms.DialogResult

        Dim myResult As DialogResult

        ' Button2 makes No the default, so pressing Enter declines.
        myResult = MessageBox.Show(Question, "Serienbrief_PDF", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        Return myResult

    End Function

    Public Shared Function IsEmailAddressValid(ByVal EmailAddress As String) As Boolean

        Dim myResult As Boolean
        ' Accepts a top-level label of two to four letters, and IgnoreCase lets lowercase text
        ' match the uppercase character classes.
        Dim myRegex As New Regex("\b[A-Z0-9._%+-]+@[A-Z0-9.-]+\.[A-Z]{2,4}\b", RegexOptions.IgnoreCase)

        ' An empty string counts as valid, so the field may be left blank; EmailAddress must not
        ' be Nothing, because Length is read.
        If EmailAddress.Length > 0 Then

            myResult = myRegex.IsMatch(EmailAddress)

        Else

            myResult = True

        End If

        Return myResult

    End Function

    Public Shared Function GetLocationOfAssembly() As String

        Dim myResult As String = Reflection.Assembly.GetExecutingAssembly.CodeBase.Replace("file:///", vbNullString)

        Return myResult

    End Function

    Public Shared Function GetVersionOfAssembly() As String

        Dim myResult As String = Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

        Return myResult

    End Function

    Public Shared Function GetWordVersion() As Integer

        Dim mystrVersion As String
        Dim myWordVersion As Integer
        Dim myPosition As Integer

        ' Takes the major part of the host's Version string, so 16.0 gives 16; a missing dot or a
        ' non-numeric part leaves 0.
        myPosition = Globals.ThisAddIn.Application.Version.IndexOf(".")
        If myPosition >= 0 Then

            mystrVersion = Globals.ThisAddIn.Application.Version.Substring(0, myPosition)
            Integer.TryParse(mystrVersion, myWordVersion)

        End If

        Return myWordVersion

    End Function

    Public Shared Function DirectoryExistsOrCreated(ByVal DirectoryPath As String) As Boolean

        ' Returns True when the folder exists or was created. Failures are rethrown rather than
        ' returned as False: an IOException comes back with a German message naming the folder,
        ' and any other exception with only its own message.
        Dim myResult As Boolean = True

        Try

            If Not Directory.Exists(DirectoryPath) Then

                Directory.CreateDirectory(DirectoryPath)

            End If

        Catch ex As IOException

            myResult = False
            Throw New Exception("Der Ordner " & DirectoryPath & " konnte nicht angelegt werden.")

        Catch ex As Exception

            myResult = False
            Throw New Exception(ex.Message)

        End Try

        Return myResult

    End Function

    Public Shared Function CheckDirectoryOrFileName(ByVal DirectoryOrFileName As String) As String

        ' Removes quotes, parentheses, slashes, colons, question marks, angle brackets and pipes,
        ' so Brief: A/B becomes Brief AB.
        Dim myStrings As String() = {Chr(34), "(", ")", "\", "/", ":", "?", "<", ">", "|"}
        Dim myResult As String

        myResult = DirectoryOrFileName

        For i As Integer = 0 To myStrings.Length - 1

            myResult = myResult.Replace(myStrings(i), String.Empty)

        Next

        Return myResult

    End Function

    Public Shared Function GetVBSetting(ByVal KeyName As String) As String

        ' Reads the per-user value stored by GetSetting under fixed application and section names;
        ' a missing key returns an empty string.
        Return GetSetting("Muster Software", "Serienbrief_PDF", KeyName, "")

    End Function

    Public Shared Sub WriteVBSettings(ByVal KeyName As String, ByVal Setting As String)

        ' Writes under the same application and section names that GetVBSetting reads.
        SaveSetting("Muster Software", "Serienbrief_PDF", KeyName, Setting)

    End Sub

    Public Shared Function GetPersonalFolder() As String

        Dim myResult As String

        myResult = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        Return myResult

    End Function

    Public Shared Function GetFirstProcessorID() As String

        Dim myID As String = Nothing
        Dim mySearcher As ManagementObjectSearcher
        Dim myResult As ManagementObjectCollection
        Dim i As Integer = 0

        mySearcher = New ManagementObjectSearcher("SELECT ProcessorID FROM Win32_Processor")

        myResult = mySearcher.Get

        For Each obj As ManagementObject In myResult

            For Each prop As PropertyData In obj.Properties

                ' A processor reporting no ProcessorID makes ToString throw on Nothing, and this
                ' catch skips it.
                Try

                    If i = 0 Then myID = prop.Value.ToString

                Catch ex As Exception

                    ' no work

                End Try

            Next

        Next

        myResult.Dispose()
        mySearcher.Dispose()

        Return myID

    End Function

    Public Shared Function GetFirstMacAddress() As String

        Dim myAddress As String = Nothing
        Dim mySearcher As ManagementObjectSearcher
        Dim myResult As ManagementObjectCollection
        Dim i As Integer = 0
        Dim myChar1 As String = ":"
        Dim myChar2 As String = "-"

        ' Only physical adapters are queried. Colons become dashes, so AA:BB:CC:DD:EE:FF gives
        ' AA-BB-CC-DD-EE-FF, and adapters reporting no address are skipped by the catch.
        mySearcher = New ManagementObjectSearcher("SELECT MACAddress FROM Win32_Networkadapter WHERE PhysicalAdapter=True")

        myResult = mySearcher.Get

        For Each obj As ManagementObject In myResult

            For Each prop As PropertyData In obj.Properties

                Try

                    If i = 0 Then myAddress = prop.Value.ToString.Replace(myChar1, myChar2)

                Catch ex As Exception

                    ' no work

                End Try

            Next

        Next

        myResult.Dispose()
        mySearcher.Dispose()

        Return myAddress

    End Function

    Public Shared Function GetPhysicalMacAddresses() As List(Of String)

        Dim mySearcher As New ManagementObjectSearcher("SELECT MACAddress FROM Win32_Networkadapter WHERE PhysicalAdapter=True")
        Dim myResult As ManagementObjectCollection = mySearcher.Get
        Dim myAddresses As New List(Of String)

        For Each obj As ManagementObject In myResult

            For Each prop As PropertyData In obj.Properties

                Try

                    ' Colons are dropped, so AA:BB:CC:DD:EE:FF becomes AABBCCDDEEFF. Adapters
                    ' without an address throw in ToString and are skipped, and with no adapters
                    ' an empty list is returned.
                    myAddresses.Add(prop.Value.ToString.Replace(":", String.Empty))

                Catch ex As Exception

                    ' no work

                End Try

            Next

        Next

        myResult.Dispose()
        mySearcher.Dispose()

        Return myAddresses

    End Function

    Public Shared Function GetDirectoryOfAssembly() As String

        ' HINWEIS: Falls die Bibliothek auf einem Laufwerk liegt, ist der Pfad ohne "file://" -> "C:\..."
        ' HINWEIS: Falls die Bibliothek in einem Netzlaufwerk liegt, ist der Pfad ohne "file://" -> "//Servername/Freigabe/..."
        ' HINWEIS: Nach Entfernen von "file://" werden = Backslash "\" automatisch durch (Back-) Slash "/" ersetzt.

        Dim myResult As String
        Dim myDllPath As String = Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase

        If myDllPath.StartsWith("file:///") Then

            myResult = IO.Path.GetDirectoryName(myDllPath.Replace("file:///", String.Empty))

        ElseIf myDllPath.StartsWith("file://") Then

            myResult = IO.Path.GetDirectoryName(myDllPath.Replace("file://", "//"))

        Else

            ' aus irgendeinem Grund ohne file://

            myResult = myDllPath

        End If

        Return myResult

    End Function

    Public Shared Function GetFolderCommonApplicationData() As String

        Dim myResult As String

        ' This is the machine-wide data folder shared by all users, not one inside the user
        ' profile.
        myResult = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

        Return myResult

    End Function

    Public Shared Function MoveFile(ByVal SourceFilename As String, ByVal DestinationFilename As String) As String

        ' Returns Nothing on success and the exception message on failure, so callers test the
        ' result for Nothing.
        Dim myResult As String = Nothing

        Try

            File.Move(SourceFilename, DestinationFilename)

        Catch ex As Exception

            myResult = ex.Message

        End Try

        Return myResult

    End Function

    Public Shared Function GetFolderMyDocuments() As String

        Dim myResult As String

        myResult = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        Return myResult

    End Function

    Public Shared Function GetEmailAddress() As String

        Dim myOutlook As New clsOutlook
        Dim myResult As String = Nothing

        Try

            ' Any failure in the Outlook lookup returns Nothing instead of throwing.
            myResult = myOutlook.GetEmailAddress

        Catch ex As Exception

            ' no work

        End Try

        Return myResult

    End Function

    ''' <summary>
    ''' As an Async Sub it cannot be awaited, so the caller continues at once and the license values
    ''' are set only when the check has finished.
    ''' </summary>
    Public Shared Async Sub CheckLicense(ByVal EmailAddress As String)

        Dim myLicense As New clsCheckLicense

        Try

            With myLicense

                .EmailAddress = EmailAddress

                Await .CheckLicense

            End With

            ' Copies the checker's results into the shared license values that are read elsewhere.
            pLicenseState = CType(myLicense.LicenseState, enLicenseState)
            pLicenseeName = myLicense.Licensee
            pLicenseeCity = myLicense.City
            pLicenseVersion = myLicense.LicenseVersion
            pLicenseErrorMessage = myLicense.LicenseError

            myLicense = Nothing

        Catch ex As Exception

            pLicenseErrorMessage = "Der Lizenzschlüssel konnte nicht geprüft werden." & Environment.NewLine & ex.Message
            ' Any failure, including one from the awaited check, falls back to the Demo state with
            ' a German message followed by the exception text.
            pLicenseState = enLicenseState.Demo

        End Try

    End Sub

End Class
