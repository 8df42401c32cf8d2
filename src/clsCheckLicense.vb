Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports System.Net.Http.Headers

Public Class clsCheckLicense
    ''' <summary>
    ''' Used by EncodeHex to pad bytes below 16 to two digits, and appended as the final digit of
    ''' the key built in Generate.
    ''' </summary>
    Private Const _cZero As String = "0"
    Private Const _cErrorFileMissing As String = "Die Lizenzdatei wurde nicht angegeben."

    ''' <summary>
    ''' Path resolved by the constructor through GetLicenseFile. Every load, save and existence
    ''' check reads this path, and each of them throws or returns False when it is Nothing.
    ''' </summary>
    Private _LicenseFile As String
    ''' <summary>
    ''' Hardware identifier cached by GetHardwareInfo. IsLicenseValid and GetLicenseInformation2
    ''' compute it only when it is not yet set, and GetLicenseCode matches it against the id
    ''' attributes read from the file.
    ''' </summary>
    Private _Info As String = Nothing
    ''' <summary>
    ''' Filled only by GetLicenseInformation2, with one entry per Lizenzcode element.
    ''' SaveLicenseInformation2 writes it back, so a load has to come before that save.
    ''' </summary>
    Private _HwCodes As List(Of clsHwCode)
    Private _License As clsLicense

    Private _ErrorMessage As String

    ''' <summary>
    ''' Die letzte Fehlermeldung.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
    End Property
    ''' <summary>
    ''' Die zu prüfende Lizenzdatei.
    ''' </summary>
    Public Property LicenseFile() As String
        Get
            Return _LicenseFile
        End Get
        Set(value As String)
            _LicenseFile = value
        End Set
    End Property
    ''' <summary>
    ''' Set by CheckLicense: 2 when the license checks out, 1 for a demo without a valid user
    ''' license, and 3 when the license is invalid or the demo period has ended.
    ''' </summary>
    Private _LicenseState As Integer
    Public Property LicenseState As Integer
        Get
            Return _LicenseState
        End Get
        Set(value As Integer)
            _LicenseState = value
        End Set
    End Property
    Private _LicenseError As String
    Public Property LicenseError As String
        Get
            Return _LicenseError
        End Get
        Set(value As String)
            _LicenseError = value
        End Set
    End Property
    Private _LicenseInfo As String
    ''' <summary>
    ''' Die Bezeichnung für die Lizenz.
    ''' </summary>
    ''' <returns></returns>
    Public Property LicenseInfo As String
        Get
            Return _LicenseInfo
        End Get
        Set(value As String)
            _LicenseInfo = value
        End Set
    End Property

    Private _Licensee As String
    Public Property Licensee As String
        Get
            Return _Licensee
        End Get
        Set(value As String)
            _Licensee = value
        End Set
    End Property

    Private _City As String
    Public Property City As String
        Get
            Return _City
        End Get
        Set(value As String)
            _City = value
        End Set
    End Property
    ''' <summary>
    ''' Comes either from the Version element of the file or from the license service; the two
    ''' checks compare it against 100 differently.
    ''' </summary>
    Private _LicenseVersion As String
    Public Property LicenseVersion As String
        Get
            Return _LicenseVersion
        End Get
        Set(value As String)
            _LicenseVersion = value
        End Set
    End Property
    Private _ProductCode As String
    Public Property ProductCode As String
        Get
            Return _ProductCode
        End Get
        Set(value As String)
            _ProductCode = value
        End Set
    End Property
    ''' <summary>
    ''' Read only by SetLicenseInfo, where the value 1 selects the single-seat wording.
    ''' </summary>
    Private _Count As Integer
    Public Property Count() As Integer
        Get
            Return _Count
        End Get
        Set(value As Integer)
            _Count = value
        End Set
    End Property

    ''' <summary>
    ''' GetLicenseInformation2 picks this code from the hardware entries, and IsLicenseValid
    ''' compares it with the code derived from this machine.
    ''' </summary>
    Private _Code As String
    Public Property Code As String
        Get
            Return _Code
        End Get
        Set(value As String)
            _Code = value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before CheckLicense runs without a license file, because CheckUserLicense skips
    ''' the online lookup when this is empty.
    ''' </summary>
    Private _EmailAddress As String
    Public Property EmailAddress() As String
        Get
            Return _EmailAddress
        End Get
        Set(value As String)
            _EmailAddress = value
        End Set
    End Property

    Public Sub New()
        ' Only the path is resolved here. The file is not opened or checked until a load method or
        ' ExistsLicenseFile runs.
        _LicenseFile = GetLicenseFile()
    End Sub

    Private Function GetLicenseFile() As String
        Dim mstrLicenseFile As String = Nothing
        Dim mstrFilePath As String = clsFunctions.GetFolderCommonApplicationData()

        ' The data folder is used only when both subfolders already exist. The file itself is not
        ' checked, so a missing file in an existing folder still takes precedence over the
        ' fallback.
        mstrFilePath = Path.Combine(mstrFilePath, "ZalraRen")
        If clsFunctions.DirectoryExists(mstrFilePath) Then
            mstrFilePath = System.IO.Path.Combine(mstrFilePath, "Serienbrief_PDF")

            If clsFunctions.DirectoryExists(mstrFilePath) Then
                mstrLicenseFile = System.IO.Path.Combine(mstrFilePath, "SELVEVIK_Lizenz.xml")
            End If
        End If

        ' If either folder is missing, mstrLicenseFile stays Nothing, and that is what switches to
        ' the assembly directory.
        If mstrLicenseFile Is Nothing Then
            ' The license file does not exist.
            ' Refer to the previous version that had to be stored in the same folder as the application
            mstrLicenseFile = Path.Combine(clsFunctions.GetDirectoryOfAssembly(), "SELVEVIK_Lizenz.xml")
        End If

        Return mstrLicenseFile

    End Function
    Public Function GetLicenseInformation() As Boolean
        Dim mblnCheck As Boolean = True
        Dim mXmlSerializer As System.Xml.Serialization.XmlSerializer
        Dim mLicenseFile As LicenseFile

        If _LicenseFile IsNot Nothing Then
            Try
                ' XmlSerializer maps the elements of the LicenseFile type onto its properties, and
                ' only four of them are copied into this object.
                mXmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(LicenseFile))

                Dim mStreamReader As StreamReader = New StreamReader(_LicenseFile)
                mLicenseFile = CType(mXmlSerializer.Deserialize(mStreamReader), LicenseFile)
                mStreamReader.Close()

                With mLicenseFile
                    _Licensee = .Lizenznehmer
                    _City = .Ort
                    _ProductCode = .Produkt
                    _Code = .Lizenzcode
                End With
                mLicenseFile = Nothing
                ' SetLicenseInfo runs before the structure check, so LicenseInfo is already
                ' updated even when the check below throws.
                SetLicenseInfo()

                ' A throw here lands in the Catch below, which throws a new Exception with the
                ' same message. Callers therefore get either True or an exception; the False
                ' assignments are never returned.
                If _Licensee Is Nothing OrElse _Code Is Nothing Then
                    ' Die Lizenzdatei hat nicht die erwartete Struktur.
                    mblnCheck = False
                    Throw New Exception("Die Lizenzdatei hat nicht die erwartete Struktur.")
                End If
            Catch ex As Exception
                mblnCheck = False
                Throw New Exception(ex.Message)
            End Try
        Else
            mblnCheck = False
            Throw New Exception(_cErrorFileMissing)
        End If

        Return mblnCheck
    End Function
    Public Function GetLicenseInformation2() As Boolean
        Dim mblnCheck As Boolean = True
        Dim doc As New System.Xml.XmlDocument
        Dim lstLicenseCode As System.Xml.XmlNodeList
        Dim nod As System.Xml.XmlNode, subnode As System.Xml.XmlNode
        Dim hwId As String = Nothing

        If _LicenseFile IsNot Nothing Then
            Try
                ' The list is recreated on every call, so loading the file again does not add
                ' duplicate entries.
                _HwCodes = New List(Of clsHwCode)
                doc.Load(_LicenseFile)

                ' If an element is missing, the earlier value of the field is kept rather than
                ' cleared.
                nod = doc.SelectSingleNode("/LicenseFile/Lizenznehmer")
                If Not nod Is Nothing Then
                    _Licensee = nod.InnerText
                End If

                nod = doc.SelectSingleNode("/LicenseFile/Ort")
                If Not nod Is Nothing Then
                    _City = nod.InnerText
                End If
                nod = doc.SelectSingleNode("/LicenseFile/Version")
                If Not nod Is Nothing Then
                    _LicenseVersion = nod.InnerText
                End If

                ' Each Lizenzcode element pairs an optional id attribute, holding a hardware id,
                ' with a code in its text. This lets one file carry codes for several machines.
                lstLicenseCode = doc.SelectNodes("/LicenseFile/Lizenzcode")
                For i As Integer = 0 To lstLicenseCode.Count - 1
                    Dim val As String
                    nod = lstLicenseCode.Item(i)
                    If nod.Attributes.Count > 0 Then
                        subnode = nod.Attributes.GetNamedItem("id")
                        If Not subnode Is Nothing Then
                            hwId = subnode.Value
                        Else
                            hwId = Nothing
                        End If
                    End If

                    val = nod.InnerText
                    _HwCodes.Add(New clsHwCode(hwId, val))
                Next

                SetLicenseInfo()

                ' A file that has a licensee but no Lizenzcode element is rejected here. This
                ' method does not read the Produkt element at all.
                If _Licensee Is Nothing OrElse _HwCodes.Count = 0 Then
                    mblnCheck = False
                    ' Die Lizenzdatei hat nicht die erwartete Struktur.
                    Throw New Exception("Die Lizenzdatei hat nicht die erwartete Struktur.")
                End If

                ' The hardware id has to be known before GetLicenseCode runs, because that method
                ' compares it with the id attributes.
                If String.IsNullOrEmpty(_Info) Then
                    _Info = GetHardwareInfo()
                End If
                _Code = GetLicenseCode()
            Catch ex As Exception
                mblnCheck = False
                Throw New Exception(ex.Message)
            End Try
        Else
            mblnCheck = False
            Throw New Exception(_cErrorFileMissing)
        End If

        Return mblnCheck
    End Function
    ''' <summary>
    ''' Writes the four fields through XmlSerializer in the shape that GetLicenseInformation reads
    ''' back. FileMode.Create replaces any existing file.
    ''' </summary>
    Public Function SaveLicenseInformation() As Boolean
        Dim mblnCheck As Boolean = True
        Dim mXmlSerializer As System.Xml.Serialization.XmlSerializer
        Dim mFileStream As FileStream
        Dim mLicenseFile As New LicenseFile

        If _LicenseFile IsNot Nothing Then
            Try
                With mLicenseFile
                    .Lizenznehmer = _Licensee
                    .Ort = _City
                    .Produkt = _ProductCode
                    .Lizenzcode = _Code
                End With
                mXmlSerializer = New System.Xml.Serialization.XmlSerializer(mLicenseFile.GetType)
                mFileStream = New FileStream(_LicenseFile, FileMode.Create)
                mXmlSerializer.Serialize(mFileStream, mLicenseFile)
                mFileStream.Close()
            Catch ex As Exception
                mblnCheck = False
                Throw New Exception("Lizenzdatei:" & Space(1) & _LicenseFile & Environment.NewLine & ex.Message)
            End Try
        Else
            mblnCheck = False
            Throw New Exception(_cErrorFileMissing)
        End If
        Return mblnCheck
    End Function
    Public Function SaveLicenseInformation2() As Boolean
        Dim mblnCheck As Boolean = True
        Dim doc As System.Xml.XmlWriter
        Dim hwCode As clsHwCode

        If _LicenseFile IsNot Nothing Then
            Try
                ' XmlWriter.Create overwrites the file. The element names match those
                ' GetLicenseInformation2 reads, with one Lizenzcode element per hardware entry and
                ' its id as an attribute.
                doc = System.Xml.XmlWriter.Create(_LicenseFile)
                doc.WriteStartDocument()

                doc.WriteStartElement("LicenseFile")
                doc.WriteElementString("Lizenznehmer", _Licensee)
                doc.WriteElementString("Ort", _City)
                doc.WriteElementString("Produkt", _ProductCode)
                doc.WriteElementString("Version", _LicenseVersion)
                ' _HwCodes is Nothing unless GetLicenseInformation2 ran first. The resulting
                ' exception is caught below and reported together with the file path.
                For i As Integer = 0 To _HwCodes.Count - 1
                    hwCode = _HwCodes.Item(i)

                    doc.WriteStartElement("Lizenzcode")
                    doc.WriteAttributeString("id", hwCode.HardwareCode)
                    doc.WriteValue(hwCode.LicenseCode)
                    doc.WriteEndElement()
                Next
                doc.WriteEndElement()
                doc.WriteEndDocument()
                doc.Flush()
                doc.Close()
                doc = Nothing
            Catch ex As Exception
                mblnCheck = False
                Throw New Exception("Lizenzdatei" & Space(1) & _LicenseFile & Environment.NewLine & ex.Message)
            End Try
        Else
            mblnCheck = False
            Throw New Exception()
        End If
        Return mblnCheck
    End Function
    Public Function ExistsLicenseFile() As Boolean
        If Me.LicenseFile Is Nothing Then
            Return False
        Else
            Return System.IO.File.Exists(_LicenseFile)
        End If
    End Function
    Public Function IsLicenseValid() As Boolean
        Dim mblnCheck As Boolean = True
        Dim mintTemp As Integer

        ' Only Nothing triggers the lookup here. An empty string left by an earlier
        ' GetHardwareInfo call makes the check below fail.
        If _Info Is Nothing Then
            _Info = GetHardwareInfo()
        End If

        If Not String.IsNullOrEmpty(_Info) Then
            If Not String.IsNullOrEmpty(_Code) Then
                ' The stored code must equal the code that Generate derives from this machine's
                ' id.
                mblnCheck = _Code = Generate(_Info)
                ' Prüfung der Lizenzversion
                If mblnCheck Then
                    ' Only exactly 100 passes here, whereas CheckUserLicense accepts any value of
                    ' 100 or more. For example, "100" is valid, but "101" or a file without a
                    ' Version element is not.
                    If Integer.TryParse(_LicenseVersion, mintTemp) Then
                        If 100 <> mintTemp Then
                            ' Die gültige Lizenzversion ist 1.0
                            mblnCheck = False
                        End If
                    Else
                        mblnCheck = False
                    End If
                End If
            Else
                mblnCheck = False
            End If
        Else
            mblnCheck = False
        End If

        Return mblnCheck
    End Function

    Private Function GetLicenseCode() As String
        Dim hwCode As clsHwCode
        Dim cde As String = Nothing

        If Not _HwCodes Is Nothing AndAlso _HwCodes.Count > 0 Then
            For i As Integer = 0 To _HwCodes.Count - 1
                hwCode = _HwCodes.Item(i)

                ' The comparison ignores letter case, so ids that differ only in case still match.
                If String.Compare(hwCode.HardwareCode, _Info, True) = 0 Then
                    cde = hwCode.LicenseCode
                    Exit For
                End If
            Next
            ' If no Hardware code can be associated the first license code entry is assumed to be 
            ' the one that was created with the host name

            If String.IsNullOrEmpty(cde) Then
                cde = _HwCodes.Item(0).LicenseCode
            End If
        End If
        ' Returns Nothing when no codes were loaded, which later makes IsLicenseValid return
        ' False.
        Return cde
    End Function
    Private Sub SetLicenseInfo()
        ' Both the licensee and the city must be present; otherwise only the generic text is
        ' shown.
        If (Not String.IsNullOrEmpty(_Licensee)) AndAlso _
            (Not String.IsNullOrEmpty(_City)) Then
            If _Count = 1 Then
                ' Doubling & lets labels that treat a single & as an access-key marker show a
                ' literal ampersand.
                _LicenseInfo = "Einzelplatz-Lizenz für " + Space(1) + _Licensee.Replace("&", "&&") + ", " + _City
            Else
                _LicenseInfo = "Lizenziert für " + Space(1) + _Licensee.Replace("&", "&&") + ", " + _City + ")"
            End If
        Else
            _LicenseInfo = "Lizenziert"
        End If
    End Sub
    Public Function GetHardwareInfo() As String
        ' Overwrites _Info on every call. Dashes are removed, so "AA-BB-CC" becomes "AABBCC". The
        ' processor id is used only when no MAC address is returned.
        _Info = clsFunctions.GetFirstMacAddress()
        If Not String.IsNullOrEmpty(_Info) Then
            _Info = _Info.Replace("-", String.Empty)
        Else
            _Info = clsFunctions.GetFirstProcessorID()
        End If
        Return _Info
    End Function
    Private Function EncodeHex(ByVal X() As Byte) As String
        Dim S As String = String.Empty

        ' Hex returns upper-case digits without padding, so a leading zero is added for bytes
        ' below 16. For example, bytes {10, 255} give "0AFF", which keeps every byte at exactly
        ' two characters.
        For I As Integer = X.GetLowerBound(0) To X.GetUpperBound(0)
            If X(I) < 16 Then S &= _cZero
            S &= Hex(X(I))
        Next

        Return S
    End Function

    Public Function DecodeHex(ByVal S As String) As Byte()
        Dim X() As Byte

        ' Two characters make one byte. With an odd length, the last character is dropped because
        ' the loop stops at S.Length - 1; for example, "0AF" gives the single byte 10.
        ReDim X(S.Length \ 2 - 1)

        Dim I As Integer = 0
        Do While I < S.Length - 1
            ' Val reads the "&H" prefix as a hexadecimal literal. Generate strips every non-hex
            ' character from the id before calling this.
            X(I \ 2) = CByte(Val("&H" & S.Chars(I) & S.Chars(I + 1)))
            I += 2
        Loop

        Return X
    End Function

    Private Function Generate(ByVal Info As String) As String
        Dim key As String

        ' Remove all invalid characters from Info.

        Info = System.Text.RegularExpressions.Regex.Replace(Info, "[^0123456789abcdefABCDEF]", String.Empty)

        ' Construct the license key.

        key = Info & Hex(80) & 100.ToString & _cZero

        ' Generate a license code based on key by vigorously stirring up
        ' the bytes.

        Dim bytes() As Byte
        Dim length As Integer
        Dim checksum As Integer

        ' The key is the cleaned id followed by Hex(80), "100" and "0". For the id "A1B2" that
        ' gives "A1B2501000", which decodes to five bytes A1 B2 50 10 00. An id with an odd number
        ' of digits gives an odd-length key whose last digit DecodeHex drops.
        bytes = DecodeHex(key)
        length = bytes.Length

        For I As Integer = 0 To bytes.Length - 1
            checksum += bytes(I)
        Next

        ' The Mod keeps the checksum between 0 and 255, so every XOR operand below fits in a byte
        ' and CByte cannot overflow. For the example bytes, 161+178+80+16+0 = 435, and 435 Mod 256
        ' = 179.
        checksum = checksum Mod 256

        ' This takes (length-1)*13+1 steps around the array, which is 53 steps for five bytes.
        ' Each byte is XORed with its right neighbour (wrapping to index 0), the checksum and the
        ' step number Mod 256, so later steps build on bytes that have already changed. A single
        ' byte is XORed with itself, leaving just the checksum.
        For I As Integer = 0 To (bytes.Length - 1) * 13
            bytes(I Mod length) = CByte(bytes(I Mod length) Xor bytes((I Mod length + 1) Mod length) Xor checksum Xor (I Mod 256))
        Next

        ' The code has two hex digits per whole byte of the key, in upper case.
        Generate = EncodeHex(bytes)
    End Function
    Private Function GetExpirationDate() As Date
        Dim mdateDue As Date

        Return mdateDue
    End Function
    Private Function GetEMailAddress() As String
        Dim mclsOutlook As clsOutlook = New clsOutlook

        Return mclsOutlook.GetEmailAddress
    End Function

    ''' <summary>
    ''' Lizenzinformation aus der Lizenzdatei SELVEVIK_Lizenz.xml entnehmen und prüfen.
    ''' Wenn die Lizenzdatei nicht existiert, wird die Lizenz des Benutzers
    ''' über die Lizenzdatenbank geprüft.
    ''' </summary>
    Public Async Function CheckLicense() As Task
        ' When a local file exists, the database is not consulted at all. An unreadable or invalid
        ' file leads to state 3 rather than to the online check.
        If ExistsLicenseFile() Then
            Dim mblnIsLicenseValid As Boolean = True

            Try
                If GetLicenseInformation2() Then
                    If IsLicenseValid() Then
                        _LicenseState = 2
                        SetLicenseInfo()
                    Else
                        mblnIsLicenseValid = False
                    End If
                Else
                    mblnIsLicenseValid = False
                End If
            Catch ex As Exception
                mblnIsLicenseValid = False
                Throw New Exception(ex.Message)
            Finally
                ' Finally also runs when the exception is rethrown, so state 3 and the error text
                ' are already set when the caller sees the exception.
                If Not mblnIsLicenseValid Then
                    ' Lizenz ungültig
                    'Demo
                    _LicenseState = 3
                    _LicenseError = "Die Lizenz ist ungültig."
                End If
            End Try

        Else
            ' The session is marked as using a user license before the lookup, whatever the
            ' lookup's outcome.
            modDefinitions.pIsUserLicense = True
            If Await CheckUserLicense() Then
                _LicenseState = 2
                SetLicenseInfo()

            Else
                ' Lizenz ungültig
                ' Demo
                _LicenseState = 1
                If GetExpirationDate() >= Date.Today Then
                    'ok
                Else
                    _LicenseState = 3
                    _LicenseError = "Die Demo-Lizenz ist nur bis zum % gültig."
                End If
            End If

        End If

    End Function
    Private Async Function CheckUserLicense() As Task(Of Boolean)
        Dim mblnCheck As Boolean
        Dim mintTemp As Integer

        ' Cleared first so that ErrorMessage afterwards reflects only this lookup.
        _ErrorMessage = Nothing
        If Not String.IsNullOrEmpty(_EmailAddress) Then
            Try
                ' Holt die Lizenzinformation von der Lizenzdatenbank
                Dim license As clsLicense = Await GetCustomer(_EmailAddress)

                ' Licensee, city and version are overwritten only when the service returned a
                ' record.
                If license IsNot Nothing Then
                    _Licensee = license.CustomerName
                    _City = license.City
                    _LicenseVersion = license.Version
                    If Integer.TryParse(_LicenseVersion, mintTemp) Then
                        If 100 <= mintTemp Then
                            'OK
                            ' Die gültige Lizenzversion ist 1.0.0
                            mblnCheck = True
                        End If
                    End If

                End If
            Catch ex As Exception
            End Try
        End If

        ' Any network or parsing failure is swallowed above, leaving mblnCheck at its default of
        ' False. ErrorMessage may still hold the server's response text.
        Return mblnCheck
    End Function

    Public Async Function GetCustomer(Email As String) As Task(Of clsLicense)
        Dim mobjLicense As clsLicense = Nothing
        Dim mobjObject As JObject
        Dim mstrJSON As String
        Dim mcntStringContent As StringContent

        Try
            ' The request body is a JSON object with the single property email.
            mstrJSON = New JObject(New JProperty("email", Email)).ToString
            mcntStringContent = New StringContent(mstrJSON, Encoding.UTF8, "application/json")

            ' ServicePointManager is process-wide, so this setting applies to every later
            ' connection in the process, not just this request.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Using mobjClient As New HttpClient
                Try
                    ' The endpoint comes from the SERIENBRIEF_PDF_LICENSE_URL environment variable
                    ' when it is set, and from the built-in address otherwise.
                    Using mResponse As HttpResponseMessage =
                    Await mobjClient.PostAsync(If(Environment.GetEnvironmentVariable("SERIENBRIEF_PDF_LICENSE_URL"), "https://license-service.example/api/GetLicenseVersionSerienbriefPdf?code=YOUR_FUNCTION_KEY"), mcntStringContent)
                        Using mContent As HttpContent = mResponse.Content
                            Dim mstrResult As String = Await mContent.ReadAsStringAsync()

                            ' Only status 200 yields a license object. Statuses 400, 404 and 500
                            ' store the response body in ErrorMessage and return Nothing, and any
                            ' other status returns Nothing without a message.
                            If mResponse.StatusCode = 200 Then
                                mobjLicense = JsonConvert.DeserializeObject(Of clsLicense)(mstrResult)

                            ElseIf mResponse.StatusCode = 400 Then
                                ' Lizenzdatei existiert nicht
                                _ErrorMessage = mstrResult
                            ElseIf mResponse.StatusCode = 500 Then
                                ' Server Fehler
                                _ErrorMessage = mstrResult
                            ElseIf mResponse.StatusCode = 404 Then
                                _ErrorMessage = mstrResult
                            End If
                        End Using

                    End Using
                Catch ex As Exception
                    ' Both handlers only rethrow, so exceptions travel on to CheckUserLicense,
                    ' which swallows them.
                    Throw
                End Try
            End Using
        Catch ex As Exception
            Throw
        End Try

        Return mobjLicense
    End Function
End Class
