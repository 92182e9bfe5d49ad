' Stand-in for the COM library VBScript_RegExp_55 (VBScript regular expressions), which has no
' Linux build. Holds only the members the project calls (RegExp.Pattern/Global/IgnoreCase/Execute,
' MatchCollection, Match.SubMatches) and hands the matching on to .NET's System.Text.RegularExpressions.
Imports System.Collections
Imports System.Text.RegularExpressions

Namespace VBScript_RegExp_55

    Public Class RegExp
        Public Property Pattern As String = ""
        Public Property [Global] As Boolean
        Public Property IgnoreCase As Boolean

        Public Function Execute(ByVal sourceString As String) As MatchCollection
            Dim options As RegexOptions = If(IgnoreCase, RegexOptions.IgnoreCase, RegexOptions.None)
            Dim rx As New Regex(Pattern, options)
            Dim result As New MatchCollection()
            Dim m As System.Text.RegularExpressions.Match = rx.Match(sourceString)
            While m.Success
                result.Items.Add(New Match(m))
                If Not [Global] Then Exit While
                m = m.NextMatch()
            End While
            Return result
        End Function
    End Class

    Public Class MatchCollection
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of Match)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Match
            Get
                Return Items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Only Value and SubMatches are exposed, unlike VBScript's Match, which also has FirstIndex
    ''' and Length. SubMatches here is an indexed string property, not a collection with Count.
    ''' </summary>
    Public Class Match
        Private ReadOnly _match As System.Text.RegularExpressions.Match

        Friend Sub New(ByVal m As System.Text.RegularExpressions.Match)
            _match = m
        End Sub

        Public ReadOnly Property Value As String
            Get
                Return _match.Value
            End Get
        End Property

        ''' <summary>Capture groups, 0-based (SubMatches(0) is the first group).</summary>
        Public ReadOnly Property SubMatches(ByVal index As Integer) As String
            Get
                Return _match.Groups(index + 1).Value
            End Get
        End Property
    End Class

End Namespace
