' Plain settings object that ObjectSerializer writes to XML and reads back with XmlSerializer.
' XmlSerializer names each element after its public property, so the spelling CaseSenstive is part
' of the stored XML. The field defaults are empty strings, False and 0, and these are what an
' empty stored Value deserializes to.
Imports System.Xml.Serialization

<Serializable()> Public Class PatternMatchOptions

    Private _patternText As String = ""
    Private _caseSensitive As Boolean = False
    Private _matchOptions As Integer = 0
    Private _testInput As String = ""


    Public Property PatternText() As String
        Get
            Return _patternText
        End Get
        Set(ByVal value As String)
            _patternText = value
        End Set
    End Property

    Public Property CaseSenstive() As Boolean
        Get
            Return _caseSensitive
        End Get
        Set(ByVal value As Boolean)
            _caseSensitive = value
        End Set
    End Property

    Public Property MatchOptions() As Integer
        Get
            Return _matchOptions
        End Get
        Set(ByVal value As Integer)
            _matchOptions = value
        End Set
    End Property

    Public Property TestInput() As String
        Get
            Return _testInput
        End Get
        Set(ByVal value As String)
            _testInput = value
        End Set
    End Property

End Class
