' Stand-in for the shell's TALMEBEX.LAClinicCountiesController library (local agencies and their
' clinics). Only the members that the Synch Admin module calls; the agencies and clinics come from
' StubData.xml.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities

Namespace TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities

    Public Class cLocalAgency
        Public Property ID As Guid
        Public Property FFLocalAgencyID As Short
        Public Property Name As String
        Public Property cClinicListList As New ClientList(Of cClinicList)

        ''' <summary>"12 Name"; empty for the blank choice (ID 0).</summary>
        Public ReadOnly Property LocalAgency_FFID_Name As String
            Get
                Return If(FFLocalAgencyID = 0, Name, FFLocalAgencyID & " " & Name)
            End Get
        End Property

        ''' <summary>A copy holding its own clinic list, so removals leave this agency as it is.</summary>
        Public Function CloneMe() As cLocalAgency
            Dim clone As cLocalAgency = DirectCast(MemberwiseClone(), cLocalAgency)
            clone.cClinicListList = New ClientList(Of cClinicList)(cClinicListList)
            Return clone
        End Function
    End Class

    Public Class cClinicList
        Public Property ID As Guid
        Public Property LA_ID As Guid
        Public Property FFClinicID As Integer
        Public Property FFLocalAgencyID As Short
        Public Property Name As String
        Public Property LocalAgencyName As String
        Public Property DisconnectedClinicIn As Boolean?
        Public Property SeparateSnapshotIn As Boolean

        ''' <summary>"3 Name"; empty for the blank choice (ID 0).</summary>
        Public ReadOnly Property ClinicFFID_ClinicName As String
            Get
                Return If(FFClinicID = 0, Name, FFClinicID & " " & Name)
            End Get
        End Property
    End Class

End Namespace

Namespace TALMEBEX.LAClinicCountiesController.Interface.Services

    Public Interface ILocalAgencyService
        ''' <summary>Every agency, inactive ones too when asked, each with all its clinics.</summary>
        Function GetLocalAgencies(ByVal includeInactive As Boolean) As ClientList(Of cLocalAgency)
        ''' <summary>As above; with activeClinicsOnly each agency holds only its active clinics.</summary>
        Function GetLocalAgencies(ByVal includeInactive As Boolean, ByVal activeClinicsOnly As Boolean) As ClientList(Of cLocalAgency)
        ''' <summary>Every clinic of every agency.</summary>
        Function GetClinics() As ClientList(Of cClinicList)
    End Interface

End Namespace

Namespace TALMEBEX.LAClinicCountiesController.Services

    ''' <summary>Stand-in agency/clinic service: the agencies of StubData.xml, as new objects on each call.</summary>
    Public Class LocalAgencyService
        Implements TALMEBEX.LAClinicCountiesController.Interface.Services.ILocalAgencyService

        Private ReadOnly _agencies As List(Of XElement)

        Public Sub New()
            _agencies = StubData.Load().<StubData>.<LocalAgencies>.<LocalAgency>.ToList()
        End Sub

        Public Function GetLocalAgencies(ByVal includeInactive As Boolean) As ClientList(Of cLocalAgency) Implements TALMEBEX.LAClinicCountiesController.Interface.Services.ILocalAgencyService.GetLocalAgencies
            Return GetLocalAgencies(includeInactive, False)
        End Function

        Public Function GetLocalAgencies(ByVal includeInactive As Boolean, ByVal activeClinicsOnly As Boolean) As ClientList(Of cLocalAgency) Implements TALMEBEX.LAClinicCountiesController.Interface.Services.ILocalAgencyService.GetLocalAgencies
            Dim result As New ClientList(Of cLocalAgency)
            For Each agency As XElement In _agencies.Where(Function(a) includeInactive OrElse CBool(a.@Active))
                Dim item As New cLocalAgency With {.ID = New Guid(agency.@ID), .FFLocalAgencyID = CShort(agency.@FFLocalAgencyID), .Name = agency.@Name}
                For Each clinic As XElement In agency.<Clinic>.Where(Function(c) Not activeClinicsOnly OrElse CBool(c.@Active))
                    item.cClinicListList.Add(NewClinic(agency, clinic))
                Next
                result.Add(item)
            Next
            Return result
        End Function

        Public Function GetClinics() As ClientList(Of cClinicList) Implements TALMEBEX.LAClinicCountiesController.Interface.Services.ILocalAgencyService.GetClinics
            Return New ClientList(Of cClinicList)(From agency In _agencies, clinic In agency.<Clinic> Select NewClinic(agency, clinic))
        End Function

        Private Shared Function NewClinic(ByVal agency As XElement, ByVal clinic As XElement) As cClinicList
            Return New cClinicList With {.ID = New Guid(clinic.@ID), .LA_ID = New Guid(agency.@ID),
                .FFClinicID = CInt(clinic.@FFClinicID), .FFLocalAgencyID = CShort(agency.@FFLocalAgencyID),
                .Name = clinic.@Name, .LocalAgencyName = agency.@Name,
                .DisconnectedClinicIn = StubData.NullableBoolean(clinic.@DisconnectedClinicIn),
                .SeparateSnapshotIn = StubData.NullableBoolean(clinic.@SeparateSnapshotIn).GetValueOrDefault()}
        End Function
    End Class

End Namespace
