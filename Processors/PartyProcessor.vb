Public Class PartyProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>
    ''' The one place of the party rule, which the fee and reception report reuses: a Nothing PartyType
    ''' means all types; with Deliminate, "Smith,John" (DeliminateChar ",") is given as "John Smith".
    ''' </summary>
    Public Function GetPartiesByDocumentId(criteria As PartyCriteria) As List(Of Party)
        Dim parties = Query(Of Party)("SELECT * FROM Parties WHERE DocumentId IN @DocumentIds AND (@PartyType IS NULL OR PartyType = @PartyType) AND (@OnlyPrimary = 0 OR IsPrimary = 1) AND (@ExcludePrimary = 0 OR IsPrimary = 0) ORDER BY DocumentId, PartyId", criteria)
        If criteria.Deliminate Then
            Dim separator = If(criteria.DeliminateChar, "")
            For Each party In parties
                Dim at = If(party.Name, "").IndexOf(separator, StringComparison.Ordinal)
                If at > 0 Then party.Name = (party.Name.Substring(at + separator.Length).Trim() & " " & party.Name.Substring(0, at).Trim()).Trim()
            Next
        End If
        Return parties
    End Function
End Class
