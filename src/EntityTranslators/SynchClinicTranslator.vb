' Maps clinic records between cSynchClinic (client) and SynchClinic (service). On the way out it
' copies the data fields and fills the audit fields. Insert stamps are set only for new records,
' and modify stamps for new or changed ones, using UTC now and a staff ID from the constructor or
' from LoginService. On the way back it copies each field and records the same value in
' OriginalValues. It also derives local-time and formatted-date display fields, and resolves the
' modifier's user name from a user dictionary that is loaded once per translator instance when
' first needed.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.LoginController
Imports TALMEBEX.LoginController.Interface
Imports TALMEBEX.LoginController.Interface.Services

Namespace EntityTranslators
    Public Class SynchClinicTranslator
        Inherits EntityMapperTranslator(Of cSynchClinic, SynchClinic)

#Region " Attributes "

        ''' <summary>
        ''' ID written into InsertStfpID and ModifyStfpID. Guid.Empty means it is fetched from
        ''' LoginService each time it is needed.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Map from user ID to name, used only to fill ModifiedUserName. It is Nothing until the
        ''' first lookup loads it, unless it was supplied through the constructor.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)

#End Region

#Region " Construction "

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me.New()
            _stfpId = stfpId
            _users = users

        End Sub

#End Region

#Region " Properties "

        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal Value As Guid)
                _stfpId = Value
            End Set
        End Property

#End Region

#Region " Methods "
        Private Function GetStfpID() As Guid
            Dim result As Guid = Guid.Empty
            If _stfpId.Equals(Guid.Empty) Then
                Dim loginService As ILoginService = New TALMEBEX.LoginController.Services.LoginService
                result = loginService.GetStfpID()
            Else
                result = _stfpId
            End If
            Return result

        End Function

        ''' <summary>
        ''' The first call with no dictionary loads it from LoginService and keeps it for later
        ''' calls on this instance. If the service returns Nothing, the next call tries again. An
        ''' unknown ID or a missing list yields String.Empty rather than Nothing.
        ''' </summary>
        Private Function GetUserName(ByVal id As Guid) As String
            Dim modifiedUserName As String = String.Empty
            If _users Is Nothing Then
                'get the list
                Dim loginService As ILoginService = New TALMEBEX.LoginController.Services.LoginService
                _users = loginService.GetUserNames()
            End If
            If _users IsNot Nothing Then
                If _users.ContainsKey(id) Then
                    modifiedUserName = _users.Item(id)
                End If
            End If

            Return modifiedUserName
        End Function


#End Region

#Region " EntityMapperTranslator Overrides "

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cSynchClinic) As SynchClinic
            Dim clinicEntity = New SynchClinic()

            clinicEntity.isNew = value.isNew
            clinicEntity.isChanged = value.isChanged
            clinicEntity.ID = value.ID
            clinicEntity.FFClinicID = value.FFClinicID
            clinicEntity.FFLocalAgencyID = value.FFLocalAgencyID
            clinicEntity.NDTComputerNm = value.NDTComputerNm
            clinicEntity.NDTInstanceNm = value.NDTInstanceNm
            clinicEntity.AuthorizationKey = value.AuthorizationKey


            ' Insert audit fields: a new record gets the current staff ID and UTC time, while an
            ' existing record keeps the values it arrived with.
            If value.isNew Then
                clinicEntity.InsertStfpID = GetStfpID()
            Else
                clinicEntity.InsertStfpID = value.InsertStfpID
            End If
            If value.isNew Then
                ' Stored in UTC; ServiceToBusiness converts it back with ToLocalTime for display.
                clinicEntity.InsertDt = Date.UtcNow
            Else
                clinicEntity.InsertDt = value.InsertDt
            End If
            ' Modify fields are stamped when isChanged or isNew is set. For example, isNew False
            ' with isChanged True keeps the insert stamps but refreshes ModifyStfpID and ModifyDt.
            ' A new record gets both stamps, taken from separate UtcNow calls.
            If value.isChanged Or value.isNew Then
                clinicEntity.ModifyStfpID = GetStfpID()
            Else
                clinicEntity.ModifyStfpID = value.ModifyStfpID
            End If
            If value.isChanged Or value.isNew Then
                clinicEntity.ModifyDt = Date.UtcNow
            Else
                clinicEntity.ModifyDt = value.ModifyDt
            End If
            clinicEntity.DisconnectedClinicIn = value.DisconnectedClinicIn

            Return clinicEntity

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As SynchClinic) As cSynchClinic
            Dim clinic = New cSynchClinic()
            ' Starts from an empty OriginalValues, so after this method it holds exactly the keys
            ' added below, each equal to the property value set just before it.
            clinic.OriginalValues.Clear()
            clinic.ID = value.ID
            clinic.OriginalValues.Add("ID", value.ID)
            clinic.FFClinicID = value.FFClinicID
            clinic.OriginalValues.Add("FFClinicID", value.FFClinicID)
            clinic.FFLocalAgencyID = value.FFLocalAgencyID
            clinic.OriginalValues.Add("FFLocalAgencyID", value.FFLocalAgencyID)
            clinic.NDTComputerNm = value.NDTComputerNm
            clinic.OriginalValues.Add("NDTComputerNm", value.NDTComputerNm)
            clinic.NDTInstanceNm = value.NDTInstanceNm
            clinic.OriginalValues.Add("NDTInstanceNm", value.NDTInstanceNm)
            clinic.AuthorizationKey = value.AuthorizationKey
            clinic.OriginalValues.Add("AuthorizationKey", value.AuthorizationKey)

            clinic.InsertStfpID = value.InsertStfpID
            clinic.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            clinic.InsertDt = value.InsertDt
            clinic.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime leaves a value of Local kind unchanged and treats Unspecified as UTC, so
            ' the result depends on how the service value's Kind arrives.
            clinic.LocalInsertDt = value.InsertDt.ToLocalTime
            clinic.ModifyStfpID = value.ModifyStfpID
            clinic.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' Display only and not recorded in OriginalValues. It is empty when ModifyStfpID is
            ' not in the user list.
            clinic.ModifiedUserName = GetUserName(value.ModifyStfpID)
            clinic.ModifyDt = value.ModifyDt
            clinic.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate formats the UTC value and LocalModifiedDate the local one, so near
            ' midnight they can differ by a day. For example, 03:00 UTC shows the previous day in
            ' a UTC-5 zone. The "/" in the pattern is replaced by the current culture's date
            ' separator.
            clinic.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            clinic.LocalModifiedDt = value.ModifyDt.ToLocalTime
            clinic.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
            clinic.DisconnectedClinicIn = value.DisconnectedClinicIn
            clinic.OriginalValues.Add("DisconnectedClinicIn", value.DisconnectedClinicIn)

            Return clinic

        End Function

#End Region


    End Class
End Namespace
