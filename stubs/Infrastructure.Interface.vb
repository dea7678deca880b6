' Stand-in for the shell's TALMEBEX.Infrastructure.Interface and .Library libraries: the entity
' list, event arguments, unit permissions, validation result and the entity translator service
' that the Synch Admin module calls.
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.Infrastructure.Interface.BusinessEntities

    ''' <summary>The list type of client-side entities.</summary>
    Public Class ClientList(Of T)
        Inherits List(Of T)

        Public Sub New()
        End Sub

        Public Sub New(ByVal items As IEnumerable(Of T))
            MyBase.New(items)
        End Sub
    End Class

End Namespace

Namespace TALMEBEX.Infrastructure.Interface

    Public Class EventArgs(Of T)
        Inherits System.EventArgs

        Public Sub New(ByVal data As T)
            Me.Data = data
        End Sub

        Public Property Data As T
    End Class

    ''' <summary>What the signed-in user may do on one unit (screen).</summary>
    Public Interface IUnitAccess
        ReadOnly Property CanAdd As Boolean
        ReadOnly Property CanEdit As Boolean
        ReadOnly Property CanDelete As Boolean
    End Interface

    ''' <summary>A validation result whose message is an error message ID; Parameters fill its {0}, {1}.</summary>
    Public Class WICValidationResult
        Inherits ValidationResult

        Public Sub New(ByVal parameters As List(Of String), ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Object)
            MyBase.New(message, target, key, tag, validator)
            Me.Parameters = parameters.ToArray()
        End Sub

        Public ReadOnly Property Parameters As Object()
    End Class

End Namespace

Namespace TALMEBEX.Infrastructure.Interface.Services

    ''' <summary>Maps one pair of types, either way.</summary>
    Public Interface IEntityTranslator
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
        Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object
    End Interface

    Public Interface IEntityTranslatorService
        Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator)
        Function Translate(Of T)(ByVal source As Object) As T
    End Interface

    ''' <summary>Translates through the registered translators; arrays element by element.</summary>
    Public Class EntityTranslatorService
        Implements IEntityTranslatorService

        Private ReadOnly _translators As New List(Of IEntityTranslator)

        Public Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RegisterEntityTranslator
            _translators.Add(translator)
        End Sub

        Public Function Translate(Of T)(ByVal source As Object) As T Implements IEntityTranslatorService.Translate
            Return DirectCast(Translate(GetType(T), source), T)
        End Function

        Private Function Translate(ByVal targetType As Type, ByVal source As Object) As Object
            If source Is Nothing Then Return Nothing
            Dim sourceType As Type = source.GetType()
            If targetType.IsArray AndAlso sourceType.IsArray Then
                Dim items As Array = DirectCast(source, Array)
                Dim result As Array = Array.CreateInstance(targetType.GetElementType(), items.Length)
                For index As Integer = 0 To items.Length - 1
                    result.SetValue(Translate(targetType.GetElementType(), items.GetValue(index)), index)
                Next
                Return result
            End If
            Dim translator As IEntityTranslator = _translators.FirstOrDefault(Function(candidate) candidate.CanTranslate(targetType, sourceType))
            If translator Is Nothing Then
                Throw New InvalidOperationException("No entity translator is registered from " & sourceType.FullName & " to " & targetType.FullName & ".")
            End If
            Return translator.Translate(Me, targetType, source)
        End Function
    End Class

End Namespace

Namespace TALMEBEX.Infrastructure.Library.EntityTranslators

    ''' <summary>A translator between one business type and one service type.</summary>
    Public MustInherit Class EntityMapperTranslator(Of TBusiness, TService)
        Implements IEntityTranslator

        Public Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslator.CanTranslate
            Return (targetType Is GetType(TBusiness) AndAlso sourceType Is GetType(TService)) OrElse
                   (targetType Is GetType(TService) AndAlso sourceType Is GetType(TBusiness))
        End Function

        Public Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslator.Translate
            If targetType Is GetType(TBusiness) Then
                Return ServiceToBusiness(service, DirectCast(source, TService))
            End If
            Return BusinessToService(service, DirectCast(source, TBusiness))
        End Function

        Protected MustOverride Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TBusiness) As TService
        Protected MustOverride Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TService) As TBusiness
    End Class

End Namespace
