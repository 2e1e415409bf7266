Imports DocuProCommon.Enums

Namespace Criteria
    ''' <summary>
    ''' Every Boolean flag in these criteria classes defaults to False, and every String defaults to
    ''' Nothing when it is not assigned.
    ''' </summary>
    Public Class OptionCriteria
        Public Property OptionKey As String
        ''' <summary>
        ''' UserId is nullable, so leaving it unset gives Nothing, which is distinct from a user id
        ''' of 0.
        ''' </summary>
        Public Property UserId As Integer?
        Public Property OptionValue As String
        ''' <summary>
        ''' Like the other flags, this defaults to False, so leaving it unset selects False.
        ''' </summary>
        Public Property BooleanReturnValueIfOptionDoesntExist As Boolean
    End Class

    Public Class UserCriteria
        Public Property OnlyTrackingPrintsUsers As Boolean
        Public Property IncludeAllUserEntry As Boolean
    End Class

    Public Class CustomerCriteria
        Public Property NameStartsWith As String
        Public Property CustomerGroupId As Integer
    End Class

    Public Class DepartmentCriteria
        Public Property UserId As Integer?
        ''' <summary>
        ''' No list is created here, so the property starts as Nothing. Code that reads any of these
        ''' List properties must allow for Nothing as well as an empty list.
        ''' </summary>
        Public Property DepartmentIDFilters As List(Of Integer)
        Public Property IncludeAdditionalItemFirst As Boolean
    End Class

    Public Class InstrumentCriteria
        Public Property DepartmentId As Integer?
        Public Property InstrumentGroupId As Integer?
        Public Property IncludeInitialEntry As Boolean
        Public Property InitialEntryText As String
    End Class

    ''' <summary>
    ''' Declares no members.
    ''' </summary>
    Public Class InstrumentGroupCriteria
    End Class

    Public Class BookTypeCriteria
        Public Property IncludeBlankEntry As Boolean
    End Class

    Public Class AssessorNumberCriteria
        Public Property DocumentId As Integer
    End Class

    Public Class DocumentSearchCriteria(Of T)
        Public Property DocumentIds As List(Of Integer)
        Public Property DepartmentIds As List(Of Integer)
        ''' <summary>
        ''' Both date bounds are nullable, so either one can be left as Nothing independently of the
        ''' other.
        ''' </summary>
        Public Property RecordedDateStart As Date?
        Public Property RecordedDateEnd As Date?
        Public Property UseLongTimeFormat As Boolean
    End Class

    Public Class DocumentsRecordedCriteria
        Public Property DepartmentIds As List(Of Integer)
        Public Property RecordedDateStart As Date?
        Public Property RecordedDateEnd As Date?
    End Class

    Public Class GetDocumentImagesCriteria
        Public Property DocumentIds As List(Of Integer)
        Public Property IncludePrivateImages As Boolean
    End Class

    Public Class PreviousDocumentCriteria
        Public Property CurrentDocumentNumber As String
        Public Property DepartmentId As Integer?
    End Class

    Public Class PartyCriteria
        Public Property DocumentIds As List(Of Integer)
        ''' <summary>
        ''' The nullable type lets Nothing stand apart from Grantor (1) and Grantee (2). A plain
        ''' PartyTypes would default to 0, which names no member.
        ''' </summary>
        Public Property PartyType As PartyTypes?
        ''' <summary>
        ''' OnlyPrimary and ExcludePrimary are independent Booleans, so this class by itself does
        ''' not stop both from being True.
        ''' </summary>
        Public Property OnlyPrimary As Boolean
        Public Property ExcludePrimary As Boolean
        Public Property Deliminate As Boolean
        Public Property DeliminateChar As String
    End Class

    Public Class LegalsCriteria
        Public Property DocumentIdFilter As List(Of Integer)
    End Class

    Public Class DashboardCriteria
        Public Property IncludeAllCategory As Boolean
        Public Property FilterForSecurity As Boolean
        Public Property UserId As Integer?
    End Class

    Public Class PaymentTypeCriteria
        Public Property IncludeInitialEntry As Boolean
        Public Property InitialEntryText As String
        Public Property OnlyIncludeFlaggedAsRefund As Boolean
    End Class

    Public Class AccountCriteria
        Public Property IncludeInactive As Boolean
        ''' <summary>
        ''' Nullable for the same reason as PartyType: RevenueAccountTypes starts at Revenue = 1, so
        ''' 0 is not a member.
        ''' </summary>
        Public Property RevenueAccountTypeFilter As RevenueAccountTypes?
        Public Property IncludeInitialEntry As Boolean
        Public Property InitialEntryText As String
    End Class

    Public Class ReceiptAdjustmentTypeCriteria
        Public Property IncludeInitialEntry As Boolean
    End Class

    Public Class CashDrawerCriteria
        Public Property IncludeInactive As Boolean
    End Class

    Public Class TransactionCriteria
        ''' <summary>
        ''' These are plain Date values, so when unset they hold Date's default of midnight, 1
        ''' January 0001, rather than Nothing.
        ''' </summary>
        Public Property StartDate As Date
        Public Property EndDate As Date
    End Class

    Public Class MarriageEndReasonCriteria
        Public Property EndReasonId As Integer?
        Public Property EndReasonDescription As String
    End Class

    Public Class StateCriteria
        Public Property StateId As Integer?
        Public Property StateAbbreviation As String
    End Class

    Public Class MarriageRaceCriteria
        Public Property MarriageRaceId As Integer?
        Public Property RaceDescription As String
    End Class

    Public Class PrintQueueCriteria
        Public Property UserId As Integer?
        Public Property Workstation As String
        ''' <summary>
        ''' Boolean? gives three states: True, False, and Nothing when no value has been set.
        ''' </summary>
        Public Property IsOpen As Boolean?
    End Class
End Namespace
