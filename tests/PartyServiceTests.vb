''' <summary>
''' Filters a document's parties by type and by primary status through a helper that always limits
''' the criteria to document 7.
''' </summary>
Public Class PartyServiceTests
    Private ReadOnly _db As New TestDatabase()

    Public Sub New()
        ' Document 7 has two type 1 parties (one primary) and one primary type 2 party. Document
        ' 8's party must never appear.
        _db.Run("INSERT INTO Parties (PartyId, DocumentId, PartyType, Name, IsPrimary) VALUES (1, 7, 1, 'Smith,John', 1), (2, 7, 1, 'Jones, Ann', 0), (3, 7, 2, 'Acme Bank', 1), (4, 8, 2, 'Other', 1)")
    End Sub

    ''' <summary>
    ''' The helper overwrites DocumentIds on the criteria it is given, so callers only need to set
    ''' the filters under test.
    ''' </summary>
    Private Function Names(criteria As PartyCriteria) As String()
        criteria.DocumentIds = New List(Of Integer) From {7}
        Return New Services.PartyService(_db.ConnectionString).GetPartiesByDocumentId(criteria).Select(Function(p) p.Name).ToArray()
    End Function

    <Fact>
    Public Sub GetPartiesByDocumentId_GivesAllPartiesOfTheDocuments()
        ' With no filters, all three parties come back in PartyId order, and names keep their
        ' stored form without reformatting.
        Assert.Equal({"Smith,John", "Jones, Ann", "Acme Bank"}, Names(New PartyCriteria()))
    End Sub

    <Fact>
    Public Sub TypeAndPrimaryFilters()
        ' The Grantee filter picks only the PartyType 2 row.
        Assert.Equal({"Acme Bank"}, Names(New PartyCriteria With {.PartyType = PartyTypes.Grantee}))
        ' OnlyPrimary ignores the type and returns one primary party of each type.
        Assert.Equal({"Smith,John", "Acme Bank"}, Names(New PartyCriteria With {.OnlyPrimary = True}))
        ' The type and ExcludePrimary filters combine, leaving the non-primary grantor.
        Assert.Equal({"Jones, Ann"}, Names(New PartyCriteria With {.PartyType = PartyTypes.Grantor, .ExcludePrimary = True}))
    End Sub
End Class
