' Stand-in for the shell's system administration service: its business objects and the proxy
' interface that the Synch Admin presenter calls. The records live in memory (SystemAdminService),
' seeded from StubData.xml.
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace TALMEBEX.Services.SystemAdministration.BusinessObjects

    Public Class SynchAdminDatasetEntity
        Public Property SessionID As Guid
        Public Property SyncGroupList As SyncGroup() = {}
        Public Property SyncGroupDeletedList As SyncGroup() = {}
        Public Property ServiceMessages As String() = {}
    End Class

    Public Class SyncGroup
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
        Public Property FFLocalAgencyID As Short
        ''' <summary>0 for a group that covers the whole agency.</summary>
        Public Property FFClinicID As Integer?
        Public Property LaptopList As Laptop() = {}
        Public Property SynchClinicList As SynchClinic() = {}
    End Class

    Public Class Laptop
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
        ''' <summary>Minutes after the start of the download window.</summary>
        Public Property ScheduleOffset As Integer
        Public Property LaptopInitializationList As LaptopInitialization() = {}
    End Class

    Public Class LaptopInitialization
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
        Public Property InitialValidationKey As String
        Public Property AuthorizationKey As String
        Public Property FFFamilyID As Integer
        Public Property FFMemberID As Integer
        Public Property FINr As Integer
        Public Property FFErrorID As Integer
    End Class

    Public Class SynchClinic
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
        Public Property FFClinicID As Integer
        Public Property FFLocalAgencyID As Short
        Public Property NDTComputerNm As String
        Public Property NDTInstanceNm As String
        Public Property AuthorizationKey As String
        Public Property InsertStfpID As Guid
        Public Property InsertDt As Date
        Public Property ModifyStfpID As Guid
        Public Property ModifyDt As Date
        Public Property DisconnectedClinicIn As Boolean?
    End Class

End Namespace

Namespace TALMEBEX.SystemAdminProxyService

    Public Interface ISystemAdminProxyService
        Function GetSynchAdmin() As SynchAdminDatasetEntity
        ''' <summary>Stores the new and changed records of the dataset and gives back the stored dataset.</summary>
        Function SaveSynchAdmin(ByVal dataset As SynchAdminDatasetEntity) As SynchAdminDatasetEntity
    End Interface

End Namespace

Namespace TALMEBEX.SystemAdminProxyService

    ''' <summary>
    ''' Stand-in system admin service: keeps the sync groups in memory, seeded from StubData.xml, and
    ''' hands out copies, so callers change the store only through SaveSynchAdmin.
    ''' </summary>
    Public Class SystemAdminService
        Implements ISystemAdminProxyService

        Private ReadOnly _groups As New List(Of SyncGroup)

        Public Sub New()
            For Each group As XElement In StubData.Load().<StubData>.<SyncGroups>.<SyncGroup>
                Dim agencyId As Short = CShort(group.@FFLocalAgencyID)
                Dim clinicId As Integer = CInt(group.@FFClinicID)
                _groups.Add(New SyncGroup With {.ID = New Guid(group.@ID), .FFLocalAgencyID = agencyId, .FFClinicID = clinicId,
                    .LaptopList = (From laptop In group.<Laptop> Select New Laptop With {.ID = New Guid(laptop.@ID),
                        .ScheduleOffset = CInt(laptop.@ScheduleOffset),
                        .LaptopInitializationList = (From init In laptop.<Initialization> Select New LaptopInitialization With {
                            .ID = New Guid(init.@ID), .InitialValidationKey = init.@InitialValidationKey, .AuthorizationKey = init.@AuthorizationKey,
                            .FFFamilyID = CInt(init.@FFFamilyID), .FFMemberID = CInt(init.@FFMemberID), .FINr = CInt(init.@FINr), .FFErrorID = CInt(init.@FFErrorID)}).ToArray()}).ToArray(),
                    .SynchClinicList = (From clinic In group.<SynchClinic> Select New SynchClinic With {.ID = New Guid(clinic.@ID),
                        .FFClinicID = clinicId, .FFLocalAgencyID = agencyId, .NDTComputerNm = clinic.@NDTComputerNm, .NDTInstanceNm = clinic.@NDTInstanceNm,
                        .AuthorizationKey = clinic.@AuthorizationKey, .InsertStfpID = New Guid(clinic.@InsertStfpID), .InsertDt = StubData.UtcDate(clinic.@InsertDt),
                        .ModifyStfpID = New Guid(clinic.@ModifyStfpID), .ModifyDt = StubData.UtcDate(clinic.@ModifyDt),
                        .DisconnectedClinicIn = StubData.NullableBoolean(clinic.@DisconnectedClinicIn)}).ToArray()})
            Next
        End Sub

        Public Function GetSynchAdmin() As SynchAdminDatasetEntity Implements ISystemAdminProxyService.GetSynchAdmin
            Return New SynchAdminDatasetEntity With {.SessionID = New LoginController.Services.LoginService().GetSessionID(),
                .SyncGroupList = _groups.Select(Function(g) CopyGroup(g)).ToArray()}
        End Function

        Public Function SaveSynchAdmin(ByVal dataset As SynchAdminDatasetEntity) As SynchAdminDatasetEntity Implements ISystemAdminProxyService.SaveSynchAdmin
            Dim stored As Integer = 0
            For Each sent As SyncGroup In If(dataset.SyncGroupList, New SyncGroup() {})
                Dim group As SyncGroup = CopyGroup(sent)
                ' Late-bound below: every record type has isNew, isChanged and ID.
                Dim records As New List(Of Object)({group})
                records.AddRange(group.SynchClinicList)
                For Each laptop As Laptop In group.LaptopList
                    records.Add(laptop)
                    records.AddRange(laptop.LaptopInitializationList)
                Next
                Dim dirty As List(Of Object) = records.Where(Function(r) r.isNew OrElse r.isChanged).ToList()
                If dirty.Count = 0 Then Continue For
                For Each record As Object In dirty
                    If record.isNew AndAlso record.ID = Guid.Empty Then record.ID = Guid.NewGuid()
                    record.isNew = False
                    record.isChanged = False
                Next
                stored += dirty.Count
                Dim index As Integer = _groups.FindIndex(Function(g) g.ID = group.ID)
                If index >= 0 Then _groups(index) = group Else _groups.Add(group)
            Next
            For Each deleted As SyncGroup In If(dataset.SyncGroupDeletedList, New SyncGroup() {})
                _groups.RemoveAll(Function(g) g.ID = deleted.ID)
            Next
            Dim result As SynchAdminDatasetEntity = GetSynchAdmin()
            result.ServiceMessages = {"Synch Admin saved: " & stored & " record(s) stored."}
            Return result
        End Function

        ''' <summary>A copy of a group and of every record it holds.</summary>
        Private Shared Function CopyGroup(ByVal source As SyncGroup) As SyncGroup
            Dim group As SyncGroup = Copy(source)
            group.SynchClinicList = If(source.SynchClinicList, {}).Select(Function(c) Copy(c)).ToArray()
            group.LaptopList = If(source.LaptopList, {}).Select(Function(l) Copy(l)).ToArray()
            For Each laptop As Laptop In group.LaptopList
                laptop.LaptopInitializationList = If(laptop.LaptopInitializationList, {}).Select(Function(i) Copy(i)).ToArray()
            Next
            Return group
        End Function

        ''' <summary>A copy of an object's properties (arrays stay shared).</summary>
        Private Shared Function Copy(Of T As New)(ByVal source As T) As T
            Dim result As New T
            For Each p As Reflection.PropertyInfo In GetType(T).GetProperties()
                p.SetValue(result, p.GetValue(source))
            Next
            Return result
        End Function
    End Class

End Namespace
