' Holds one mail-merge field's name, the caption given to it for Serienmail, and a flag saying
' whether it applies there. The empty constructor leaves both strings Nothing and the flag False
' until the properties are set.
Option Explicit On

Public Class clsMailmergeField

    Private _FieldName As String
    Private _CaptionSerienmail As String
    Private _ApplyFieldToSerienmail As Boolean

    Public Sub New()

    End Sub

    Public Property FieldName As String
        Get
            Return _FieldName
        End Get
        Set(value As String)
            _FieldName = value
        End Set
    End Property

    Public Property CaptionSerienmail As String
        Get
            Return _CaptionSerienmail
        End Get
        Set(value As String)
            _CaptionSerienmail = value
        End Set
    End Property

    Public Property ApplyFieldToSerienmail As Boolean
        Get
            Return _ApplyFieldToSerienmail
        End Get
        Set(value As Boolean)
            _ApplyFieldToSerienmail = value
        End Set
    End Property

End Class
