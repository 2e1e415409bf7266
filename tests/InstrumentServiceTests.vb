''' <summary>
''' Exercises the instrument service's lookups, its department–instrument fee structure link, and
''' its per-instrument report format choices. One TestDatabase and one service serve each test
''' instance, and each Fact seeds its own rows before calling the service.
''' </summary>
Public Class InstrumentServiceTests
    Private ReadOnly _db As New TestDatabase()
    ''' <summary>
    ''' VB runs field initializers in declaration order, so _db already exists when this initializer
    ''' reads its connection string.
    ''' </summary>
    Private ReadOnly _service As New Services.InstrumentService(_db.ConnectionString)

    <Fact>
    Public Sub InstrumentLookups()
        ' Lien is an active document type and Copy is active but not a document type; Old is
        ' inactive. Book type 5 is the auto-book type. Only Copy is linked to department 9, and
        ' Lien belongs to both book types.
        _db.Run("INSERT INTO Instruments (InstrumentId, Name, IsActive, IsDocumentType) VALUES (1, 'Lien', 1, 1), (2, 'Copy', 1, 0), (3, 'Old', 0, 1); INSERT INTO BookTypes (BookTypeId, Name, IsAutoBook) VALUES (4, 'Plats', 0), (5, 'Auto', 1); INSERT INTO DepartmentInstruments (DepartmentId, InstrumentId) VALUES (9, 2); INSERT INTO BookTypeInstruments VALUES (4, 1), (4, 2), (5, 1)")
        ' IncludeInitialEntry puts a 0 entry first. The active instruments follow by name (Copy,
        ' then Lien), and inactive Old is left out.
        Assert.Equal({0, 2, 1}, _service.GetInstrumentsForSelection(New InstrumentCriteria With {.IncludeInitialEntry = True}).Select(Function(i) i.Value))
        Assert.Equal(2, _service.GetInstrumentsForSelection(New InstrumentCriteria With {.DepartmentId = 9}).Single().Value)
        ' Lien is linked to auto-book type 5, which is why it reports auto-book use.
        Assert.True(_service.IsInstrumentDocumentType(1) AndAlso _service.DoesInstrumentUseAutoBook(1))
        Assert.False(_service.IsInstrumentDocumentType(2) OrElse _service.DoesInstrumentUseAutoBook(2))
        ' Book type 4 links to both instruments, and they come back in id order.
        Assert.Equal({1, 2}, _service.GetInstrumentIDsAssciatedToBookType(4))
    End Sub

    <Fact>
    Public Sub FeeStructureLink_PricesInstrumentInDepartment()
        ' Fee structure 3 has an active item of 10 and an inactive item of 5.
        _db.Run("INSERT INTO FeeStructures (FeeStructureId, Name) VALUES (3, 'Fees'); INSERT INTO FeeItems (FeeStructureId, Amount, IsActive) VALUES (3, 10, 1), (3, 5, 0)")
        ' No department–instrument link is seeded, so there are no fee items yet.
        Assert.False(_service.DoesInstrumentHaveFeeItemsForDepartment(1, 2))
        ' No link row exists before this call, so the later assertions need it to create one. The
        ' second call then replaces fee structure 4 with 3, and only the last value counts.
        _service.UpdateDepartmentInstrumentFeeStructureId(2, 1, 4)
        _service.UpdateDepartmentInstrumentFeeStructureId(2, 1, 3)
        ' Only the active item of 10 is returned; the inactive item of 5 is skipped.
        Assert.Equal(10D, _service.GetFeeItemsForDepartmentAndInstrument(1, 2).Single().Amount)
        Assert.Equal(1, _service.GetFeeStructureDepartmentInstruments(3, 2).Single().InstrumentId)
        ' The same link is visible through DepartmentService, which resolves the fee structure's
        ' name.
        Assert.Equal("Fees", New Services.DepartmentService(_db.ConnectionString).GetFeeStructureForDepartmentAndInstrument(2, 1).Name)
    End Sub

    <Fact>
    Public Sub ReportFormats_PerReportType_NothingClears()
        ' Four report definitions over three report type values. When the three format option
        ' lists are concatenated below, they must yield ids 1 to 4 in order.
        _db.Run("INSERT INTO ReportDefinitions (ReportDefinitionId, Name, ReportType) VALUES (1, 'A', 2), (2, 'B', 2), (3, 'C', 3), (4, 'D', 4)")
        _service.UpdateInstrumentTypeReportDefinition(5, ReportTypes.CPLRenewal, 2)
        _service.UpdateInstrumentTypeReportDefinition(5, ReportTypes.BusinessRegistrationForm, 4)
        Dim info = _service.GetInstrumentOptionsInitializationInfo(5)
        Assert.Equal({1, 2, 3, 4}, info.CPLRenewalFormatOptions.Concat(info.BusinessRegistrationRenewalFormatOptions).Concat(info.BusinessRegistrationFormFormatOptions).Select(Function(i) i.Value))
        ' The business registration renewal format was never set, so it reads 0.
        Assert.Equal({2, 0, 4}, {info.SelectedCPLRenewalFormat, info.SelectedBusinessRegistrationRenewalFormat, info.SelectedBusinessRegistrationFormFormat})
        Assert.Equal("D", _service.GetInstrumentFormsForInstrumentAndReportType(New List(Of Integer) From {5}, ReportTypes.BusinessRegistrationForm).Single().ReportName)
        ' Passing Nothing removes the CPL renewal assignment, which leaves only D assigned to
        ' instrument type 5.
        _service.UpdateInstrumentTypeReportDefinition(5, ReportTypes.CPLRenewal, Nothing)
        Assert.Equal({"D"}, _service.GetReportDefinitionsForInstrumentType(5).Select(Function(r) r.Name))
    End Sub
End Class
