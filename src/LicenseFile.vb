' Carries one license record (licensee, place, product, version and code) as public
' auto-properties that serializers can read and write.
Imports System.Xml.Serialization
Imports Newtonsoft.Json

<Serializable> Public Class LicenseFile

#Region "Properties"
    Public Property Lizenznehmer As String
    Public Property Ort As String
    Public Property Produkt As String
    Public Property Version As String
    Public Property Lizenzcode As String
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Serializers such as XmlSerializer need this public parameterless constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills the backing fields directly and leaves Version as Nothing.
    ''' </summary>
    Public Sub New(Lizenznehmer As String, Ort As String, Produkt As String, Lizenzcode As String)
        _Lizenznehmer = Lizenznehmer
        _Ort = Ort
        _Produkt = Produkt
        _Lizenzcode = Lizenzcode
    End Sub
#End Region

End Class
