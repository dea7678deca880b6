' Stand-in for Microsoft.Practices.EnterpriseLibrary.Validation: the results collection and the
' result type that the Synch Admin presenter fills.
Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    Public Class ValidationResult
        Public Sub New(ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Object)
            Me.Message = message
            Me.Target = target
            Me.Key = key
            Me.Tag = tag
            Me.Validator = validator
        End Sub

        Public ReadOnly Property Message As String
        Public ReadOnly Property Target As Object
        Public ReadOnly Property Key As String
        Public ReadOnly Property Tag As String
        Public ReadOnly Property Validator As Object
    End Class

    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)

        Private ReadOnly _results As New List(Of ValidationResult)

        Public Sub AddResult(ByVal result As ValidationResult)
            _results.Add(result)
        End Sub

        Public ReadOnly Property IsValid As Boolean
            Get
                Return _results.Count = 0
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
