''' <summary>
''' Holds the product's shared constants, its enumerations and its public module-level license
''' state, which code anywhere in the project reads and writes directly instead of passing it
''' between methods.
''' </summary>
Module modDefinitions

#Region "Basic information of the product"
    Public Const pcDeveloper As String = "Beispiel Software"
    Public Const pcApplication As String = "Serienbrief_PDF"
    Public Const pcLicenseValidating As Boolean = True 'License check enabled (True)/disabled (False)
    Public Const pcLicenseVersion As Integer = 100
    Public Const pcLicenseFile As String = "SELVEVIK_Lizenz.xml"
    Public Const pcProductCode As String = "P"
#End Region

#Region "Database connection"
    Public Const pcSqlServer As String = "itsrsql1.example"
    Public Const pcSqlDatabase As String = "Lizenzen"
    Public Const pcSqlUser As String = "SbpReader"
#End Region

#Region "Limits for demo version"
    Public Const pcMaxFilesDemoVersion As Integer = 10
#End Region

    ''' <summary>
    ''' Values start at 1, so a variable that is never assigned, such as pLicenseState, holds 0,
    ''' which matches none of the named states.
    ''' </summary>
    Enum enLicenseState
        Demo = 1
        Valid = 2
        NotValid = 3
    End Enum

#Region "Registry keys"
    Public Const pcRegistryKey As String = "Software\Beispiel Software\Serienbrief_Pdf"
#End Region

#Region "Application manufacturer"
    Public Const pcManufacturer As String = "Beispiel Software"
#End Region

#Region "Properties"
    ''' <summary>
    ''' Shared across forms: frmLizenzUser compares it with Valid to choose between licensee and
    ''' demo display, and SetNewLicenseInformation sets it to Valid.
    ''' </summary>
    Public pLicenseState As enLicenseState
    Public pIsLicenseValid As Boolean = True
    Public pIsUserLicense As Boolean = False
    Public pLicenseInfo As String
    Public pLicenseeName As String
    Public pLicenseeCity As String
    Public pLicenseVersion As String
    Public pLicenseErrorMessage As String
#End Region

#Region "Enumerations"
    Public Enum enOverwriteFile
        SkipFile = 1
        OverwriteFile = 2
        CreateNewFileName = 3
    End Enum
#End Region

End Module
