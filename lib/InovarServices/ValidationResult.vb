Namespace InovarServices

    ''' <summary>The outcome of a check: valid, or not valid with the message to show.</summary>
    Public Class ValidationResult

        Public Sub New(isValid As Boolean, message As String)
            Me.IsValid = isValid
            Me.Message = message
        End Sub

        Public ReadOnly Property IsValid As Boolean
        Public ReadOnly Property Message As String

        Public Shared Function ValidResult() As ValidationResult
            Return New ValidationResult(True, String.Empty)
        End Function

        Public Shared Function NotValidResult(message As String) As ValidationResult
            Return New ValidationResult(False, message)
        End Function

    End Class

End Namespace
