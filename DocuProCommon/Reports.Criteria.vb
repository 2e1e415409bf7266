Namespace Reports.Criteria
    ''' <summary>
    ''' Every Boolean display flag defaults to False. OnlyPrimary and ExcludePrimary mirror the pair
    ''' in PartyCriteria. UserId is a plain Integer that defaults to 0 rather than Nothing.
    ''' </summary>
    Public Class FeeAndReceptionReportCriteria(Of T)
        Public Property ShowAccountBreakdown As Boolean
        Public Property ShowAddresses As Boolean
        Public Property ShowAllParties As Boolean
        Public Property ShowLegals As Boolean
        Public Property ShowRelatedDocuments As Boolean
        Public Property OnlyPrimary As Boolean
        Public Property ExcludePrimary As Boolean
        Public Property TransposeFirstAndLastName As Boolean
        Public Property TranspositionDeliminateCharachter As String
        ''' <summary>
        ''' These dates are nullable, unlike the plain Date bounds in RevenueSummaryReportCriteria
        ''' and AdjustmentReportCriteria.
        ''' </summary>
        Public Property RecordedDateStart As Date?
        Public Property RecordedDateEnd As Date?
        Public Property DepartmentIds As List(Of Integer)
        Public Property InstrumentIds As List(Of Integer)
        Public Property InstrumentGroupIds As List(Of Integer)
        Public Property CustomerIds As List(Of Integer)
        Public Property UserId As Integer
    End Class

    Public Class RevenueSummaryReportCriteria(Of T)
        ''' <summary>
        ''' These are plain Date values, so when unset they hold 1 January 0001 rather than Nothing.
        ''' </summary>
        Public Property StartDate As Date
        Public Property EndDate As Date
    End Class

    Public Class AdjustmentReportCriteria
        Public Property StartDate As Date
        Public Property EndDate As Date
    End Class

    Public Class BirthDeathRecordsReportCriteria
        ''' <summary>
        ''' RecordType is a free String, and both dates are nullable, so each filter can be left as
        ''' Nothing.
        ''' </summary>
        Public Property RecordType As String
        Public Property StartDate As Date?
        Public Property EndDate As Date?
    End Class
End Namespace
