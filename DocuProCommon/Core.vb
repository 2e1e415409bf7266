Namespace Core
    Public Class ValidationItem
        Public Property PropertyName As String
        Public Property Message As String

        Public Sub New()
        End Sub

        Public Sub New(propertyName As String, message As String)
            Me.PropertyName = propertyName
            Me.Message = message
        End Sub
    End Class

    ''' <summary>
    ''' A holder for guard helpers. The private constructor and NotInheritable leave only the Shared
    ''' methods usable, and each method throws instead of returning a result.
    ''' </summary>
    Public NotInheritable Class Argument
        Private Sub New()
        End Sub

        Public Shared Sub IsNotNull(value As Object, name As String)
            If value Is Nothing Then Throw New ArgumentNullException(name)
        End Sub

        Public Shared Sub IsNotNullOrWhiteSpace(value As String, name As String)
            ' Whitespace counts as empty, so "   " throws here just as Nothing or "" does.
            If String.IsNullOrWhiteSpace(value) Then Throw New ArgumentException("Value cannot be empty.", name)
        End Sub

        Public Shared Sub IsNumericAndGreaterThanZero(value As Object, name As String)
            ' OrElse stops at the first true test, so CDec runs only on a non-null numeric value.
            ' For example, "5" passes, while "0", "-2" and "abc" all throw.
            If value Is Nothing OrElse Not IsNumeric(value) OrElse CDec(value) <= 0 Then Throw New ArgumentException("Value must be a number greater than zero.", name)
        End Sub
    End Class
End Namespace

Namespace Core.Attributes
    <AttributeUsage(AttributeTargets.All)>
    Public NotInheritable Class ExcludeFromCodeCoverageAttribute
        Inherits Attribute
        Public ReadOnly Property Reason As Enums.ExcludeFromCodeCoverageReasons

        ''' <summary>
        ''' Reason is ReadOnly and is set only here, so each use of the attribute must name one
        ''' reason.
        ''' </summary>
        Public Sub New(reason As Enums.ExcludeFromCodeCoverageReasons)
            Me.Reason = reason
        End Sub
    End Class
End Namespace
