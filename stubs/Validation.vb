' Stand-in for Microsoft.Practices.EnterpriseLibrary.Validation: the results collection and the
' result type that the Synch Admin presenter fills.
Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    Public Class ValidationResult
        ''' <summary>
        ''' Keeps only the message; Enterprise Library's ValidationResult also exposes the target,
        ''' key, tag and validator.
        ''' </summary>
        Public Sub New(ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Object)
            Me.Message = message
        End Sub

        Public ReadOnly Property Message As String
    End Class

    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)

        Private ReadOnly _results As New List(Of ValidationResult)

        Public Sub AddResult(ByVal result As ValidationResult)
            _results.Add(result)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
