Namespace Enums
    ''' <summary>
    ''' The members have no explicit values, so they run from 0 to 3 and PoorProcessorCoverage (0)
    ''' is the default.
    ''' </summary>
    Public Enum ExcludeFromCodeCoverageReasons
        PoorProcessorCoverage
        BuisnessLogicallyAndDesignWise
        CallsToLegacy
        TooFewArguments
    End Enum

    ''' <summary>
    ''' Numbered from 1, so an unset ReportTypes field holds 0, which is none of these four members.
    ''' </summary>
    Public Enum ReportTypes
        FeeAndReception = 1
        CPLRenewal = 2
        BusinessRegistrationRenewal = 3
        BusinessRegistrationForm = 4
    End Enum

    Public Enum PartyTypes
        Grantor = 1
        Grantee = 2
    End Enum

    ''' <summary>
    ''' Numeric is 0, so BookType.IncrementType defaults to Numeric.
    ''' </summary>
    Public Enum IncrementTypes
        Numeric
        Alphabetic
    End Enum

    ''' <summary>
    ''' None is 0, so an unset AssessorServiceTypes value reads as None.
    ''' </summary>
    Public Enum AssessorServiceTypes
        None
        Eagle
        Orion
    End Enum

    Public Enum RevenueAccountTypes
        Revenue = 1
        Liability = 2
    End Enum

    Public Enum ReceiptTypes
        Standard = 1
        Adjustment = 2
    End Enum

    Public Enum MarriageStates
        Colorado = 1
        Wyoming = 2
    End Enum

    Public Enum FieldValidationContexts
        Setup
        Entry
    End Enum
End Namespace
