''' <summary>
''' Stores and reads key/value options, either per user or system-wide, and answers small lookups
''' for states, classes, the system user, licences and the licence override. The option methods
''' match rows with SQLite's IS, which treats two NULLs as equal, so a criteria UserId of Nothing
''' addresses the system-wide row.
''' </summary>
Public Class UtilitiesProcesor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>The value stored for the key and user id (NULL user id: system-wide), or "".</summary>
    Public Function GetOption(criteria As OptionCriteria) As String
        Return If(QueryFirst(Of String)("SELECT OptionValue FROM Options WHERE OptionKey = @OptionKey AND UserId IS @UserId", criteria), "")
    End Function

    Public Function GetBooleanOption(criteria As OptionCriteria) As Boolean
        Dim value = QueryFirst(Of String)("SELECT OptionValue FROM Options WHERE OptionKey = @OptionKey AND UserId IS @UserId", criteria)
        ' A missing row returns the default the caller chose instead of False. A stored "" counts
        ' as present and so reads as False.
        If value Is Nothing Then Return criteria.BooleanReturnValueIfOptionDoesntExist
        ' The value is trimmed and upper-cased first, so " yes " counts as True, while any other
        ' text, such as "0" or "on", is False.
        Return {"1", "TRUE", "Y", "YES"}.Contains(value.Trim().ToUpperInvariant())
    End Function

    Public Sub SetOption(criteria As OptionCriteria)
        ' Deleting and then inserting replaces the value and leaves one row per key and user.
        ' Because the delete uses IS, the system-wide row is replaced as well.
        Execute("DELETE FROM Options WHERE OptionKey = @OptionKey AND UserId IS @UserId; INSERT INTO Options (OptionKey, UserId, OptionValue) VALUES (@OptionKey, @UserId, @OptionValue)", criteria)
    End Sub

    Public Function GetStatesForSelection(includeBlank As Boolean) As List(Of StandardComboBoxItem)
        Return ComboBoxItems("SELECT StateId AS Value, Abbreviation AS DisplayText FROM States", Nothing, includeBlank)
    End Function

    Public Function GetClassComboBoxItems() As List(Of StandardComboBoxItem)
        Return ComboBoxItems("SELECT ClassId AS Value, Name AS DisplayText FROM Classes", Nothing, False)
    End Function

    Public Function GetSystemUserId() As Integer
        Return QueryFirst(Of Integer)("SELECT UserId FROM Users WHERE IsSystemUser = 1")
    End Function

    Public Function IsLicensedFor(licenseModule As String, server As String, database As String) As Boolean
        Return QueryFirst(Of Integer)("SELECT COUNT(*) FROM Licenses WHERE Module = @licenseModule AND Server = @server AND DatabaseName = @database", New With {licenseModule, server, database}) > 0
    End Function

    ''' <summary>Whole days until the stored licence override expires; 0 when none is stored or it has passed.</summary>
    Public Function GetOverrideDaysRemaining() As Integer
        ' Sorting in descending order takes the latest expiry when several rows exist.
        Dim expires = QueryFirst(Of Date?)("SELECT ExpiresOn FROM LicenseOverrides ORDER BY ExpiresOn DESC")
        If Not expires.HasValue Then Return 0
        ' Floor counts whole days only: an expiry 2.6 days away gives 2, and one 0.4 days away
        ' gives 0. A past expiry gives a negative number, which Max raises to 0.
        Return Math.Max(0, CInt(Math.Floor((expires.Value - Date.Now).TotalDays)))
    End Function
End Class
