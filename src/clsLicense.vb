''' <summary>
''' Plain licence record with no checks. ValidTo is Date.MinValue until it is set, and the strings
''' are Nothing until set.
''' </summary>
Public Class clsLicense

    ''' <summary>
    ''' Each field is read and written only through its property below, and no setter checks or
    ''' trims its value, so empty strings and any date are stored exactly as given.
    ''' </summary>
    Private _Email As String
    Private _ValidTo As Date
    Private _CustomerName As String
    Private _City As String
    Private _Version As String

    Public Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
        End Set
    End Property

    Public Property ValidTo As Date
        Get
            Return _ValidTo
        End Get
        Set(value As Date)
            ' Date is a value type, so assigning Nothing here stores Date.MinValue.
            _ValidTo = value
        End Set
    End Property

    Public Property CustomerName As String
        Get
            Return _CustomerName
        End Get
        Set(value As String)
            _CustomerName = value
        End Set
    End Property

    Public Property City As String
        Get
            Return _City
        End Get
        Set(value As String)
            _City = value
        End Set
    End Property

    Public Property Version As String
        Get
            Return _Version
        End Get
        Set(value As String)
            ' Version stays an unparsed String, so "1.10" and "1.1" are kept as different values.
            _Version = value
        End Set
    End Property

End Class
