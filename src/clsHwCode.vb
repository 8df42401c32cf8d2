''' <summary>
''' Pairs a hardware code with a license code; the constructor sets both strings, the properties
''' allow later changes, and nothing here validates or relates the two.
''' </summary>
Public Class clsHwCode

    Private _HardwareCode As String
    Private _LicenseCode As String

    Public Property HardwareCode As String
        Get
            Return _HardwareCode
        End Get
        Set(value As String)
            _HardwareCode = value
        End Set
    End Property

    Public Property LicenseCode As String
        Get
            Return _LicenseCode
        End Get
        Set(value As String)
            _LicenseCode = value
        End Set
    End Property

    Public Sub New(ByVal HardwareCode As String, ByVal LicenseCode As String)

        _HardwareCode = HardwareCode
        _LicenseCode = LicenseCode

    End Sub

End Class
