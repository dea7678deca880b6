' Stand-ins for the shell's login, error message, security and system parameter libraries: the
' interfaces and entities that the Synch Admin module calls. Their in-memory services read
' StubData.xml.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services

Namespace TALMEBEX.LoginController.Interface.Services
    Public Interface ILoginService
        Function GetStfpID() As Guid
        Function GetSessionID() As Guid
        Function GetUserNames() As Dictionary(Of Guid, String)
    End Interface
End Namespace

Namespace TALMEBEX.ErrorMessageController.Interface.BusinessEntities
    Public Class cErrorMessage
        Public Property ErrorID As Integer
        ''' <summary>The text shown to the user; may hold {0}, {1} placeholders.</summary>
        Public Property PublicErrorDc As String
    End Class
End Namespace

Namespace TALMEBEX.ErrorMessageController.Interface.Services
    Public Interface IErrorMessageService
        ''' <summary>A new message object each call; Nothing for an unknown ID.</summary>
        Function GetErrorMessage(ByVal id As Integer) As BusinessEntities.cErrorMessage
    End Interface
End Namespace

Namespace TALMEBEX.SecurityController.Interface.Services
    Public Interface ISecurityService
        ''' <summary>Nothing when the unit has no permission record.</summary>
        Function GetUnitPermission(ByVal unit As String) As IUnitAccess
    End Interface
End Namespace

Namespace TALMEBEX.SystemParameterController.Interface.BusinessEntities
    Public Class cSystemParameter
        Public Property PairMin As Decimal
        Public Property PairMax As Decimal
    End Class
End Namespace

Namespace TALMEBEX.SystemParameterController.Interface.Services
    Public Interface ISystemParameterService
        Function GetSystemParameter(ByVal name As String) As BusinessEntities.cSystemParameter
    End Interface
End Namespace

Namespace TALMEBEX.LoginController.Services
    ''' <summary>Stand-in sign-in: the first user of StubData.xml is the signed-in one.</summary>
    Public Class LoginService
        Implements ILoginService

        ''' <summary>One session per process.</summary>
        Private Shared ReadOnly _sessionId As Guid = Guid.NewGuid()
        Private ReadOnly _users As New Dictionary(Of Guid, String)
        Private ReadOnly _stfpId As Guid

        Public Sub New()
            For Each user As XElement In StubData.Load().<StubData>.<Users>.<User>
                _users.Add(New Guid(user.@ID), user.@Name)
            Next
            _stfpId = _users.Keys.First()
        End Sub

        Public Function GetStfpID() As Guid Implements ILoginService.GetStfpID
            Return _stfpId
        End Function

        Public Function GetSessionID() As Guid Implements ILoginService.GetSessionID
            Return _sessionId
        End Function

        Public Function GetUserNames() As Dictionary(Of Guid, String) Implements ILoginService.GetUserNames
            Return New Dictionary(Of Guid, String)(_users)
        End Function
    End Class
End Namespace

Namespace TALMEBEX.ErrorMessageController.Services
    ''' <summary>Stand-in message table read from StubData.xml.</summary>
    Public Class ErrorMessageService
        Implements IErrorMessageService

        Private ReadOnly _texts As New Dictionary(Of Integer, String)

        Public Sub New()
            For Each message As XElement In StubData.Load().<StubData>.<ErrorMessages>.<ErrorMessage>
                _texts.Add(CInt(message.@ID), message.@Text)
            Next
        End Sub

        Public Function GetErrorMessage(ByVal id As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
            If Not _texts.ContainsKey(id) Then Return Nothing
            Return New cErrorMessage With {.ErrorID = id, .PublicErrorDc = _texts(id)}
        End Function
    End Class
End Namespace

Namespace TALMEBEX.SecurityController.Services
    ''' <summary>Stand-in unit permission.</summary>
    Public Class UnitAccess
        Implements IUnitAccess

        Public Sub New(ByVal canAdd As Boolean, ByVal canEdit As Boolean, ByVal canDelete As Boolean)
            Me.CanAdd = canAdd
            Me.CanEdit = canEdit
            Me.CanDelete = canDelete
        End Sub

        Public ReadOnly Property CanAdd As Boolean Implements IUnitAccess.CanAdd
        Public ReadOnly Property CanEdit As Boolean Implements IUnitAccess.CanEdit
        Public ReadOnly Property CanDelete As Boolean Implements IUnitAccess.CanDelete
    End Class

    ''' <summary>Stand-in security service: the permissions of StubData.xml.</summary>
    Public Class SecurityService
        Implements ISecurityService

        Private ReadOnly _permissions As New Dictionary(Of String, UnitAccess)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
            For Each permission As XElement In StubData.Load().<StubData>.<Permissions>.<Permission>
                _permissions(permission.@Unit) = New UnitAccess(CBool(permission.@Add), CBool(permission.@Edit), CBool(permission.@Delete))
            Next
        End Sub

        Public Function GetUnitPermission(ByVal unit As String) As IUnitAccess Implements ISecurityService.GetUnitPermission
            If unit Is Nothing OrElse Not _permissions.ContainsKey(unit) Then Return Nothing
            Return _permissions(unit)
        End Function
    End Class
End Namespace

Namespace TALMEBEX.SystemParameterController.Services
    ''' <summary>Stand-in system parameters read from StubData.xml.</summary>
    Public Class SystemParameterService
        Implements ISystemParameterService

        Private ReadOnly _parameters As New List(Of XElement)

        Public Sub New()
            _parameters.AddRange(StubData.Load().<StubData>.<SystemParameters>.<SystemParameter>)
        End Sub

        Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements ISystemParameterService.GetSystemParameter
            Dim parameter As XElement = _parameters.FirstOrDefault(Function(p) p.@Name = name)
            If parameter Is Nothing Then Return Nothing
            Return New cSystemParameter With {
                .PairMin = Xml.XmlConvert.ToDecimal(parameter.@PairMin), .PairMax = Xml.XmlConvert.ToDecimal(parameter.@PairMax)}
        End Function
    End Class
End Namespace
