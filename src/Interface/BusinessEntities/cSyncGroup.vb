Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' One sync group: a local agency, or one of its clinics (FFClinicID 0 for the whole agency),
    ''' with the laptop that has claimed it and its synch clinic entry.
    ''' </summary>
    Public Class cSyncGroup
        Inherits cSynchEntity

#Region " Attributes "

        Private _ffLocalAgencyId As Short
        Private _ffClinicId As Integer?

#End Region

#Region " Construction "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The placeholder that Add binds: a new group with a new laptop, whose new initialization
        ''' record has fresh keys, and a new synch clinic entry.
        ''' </summary>
        Public Sub New(ByVal isPlaceholder As Boolean)
            Me.New()
            If isPlaceholder Then
                Me.isNew = True
                Dim initialization As New cLaptopInitialization With {.isNew = True}
                initialization.UpdateKeys()
                Dim laptop As New cLaptop With {.isNew = True}
                laptop.cLaptopInitializationList.Add(initialization)
                Me.cLaptopList.Add(laptop)
                Me.cSynchClinicList.Add(New cSynchClinic With {.isNew = True})
            End If
        End Sub

#End Region

#Region " Properties "

        Public Property ID As Guid

        Public Property FFLocalAgencyID() As Short
            Get
                Return _ffLocalAgencyId
            End Get
            Set(ByVal value As Short)
                SetValue(_ffLocalAgencyId, value)
            End Set
        End Property

        Public Property FFClinicID() As Integer?
            Get
                Return _ffClinicId
            End Get
            Set(ByVal value As Integer?)
                SetValue(_ffClinicId, value)
            End Set
        End Property

        Public Property AgencyClinicName As String = String.Empty
        Public Property InformationDesc As String
        Public Property ValidGroup As Boolean
        Public Property HasLaptop As Boolean
        Public Property Disconnected As Boolean
        Public Property LA_ID As Guid
        Public Property Cln_ID As Guid
        Public Property cLaptopList As New ClientList(Of cLaptop)
        Public Property cSynchClinicList As New ClientList(Of cSynchClinic)

        ''' <summary>
        ''' A valid group with an NDT server, that is, one that is not disconnected.
        ''' </summary>
        Public ReadOnly Property ValidNDTGroup() As Boolean
            Get
                Return ValidGroup AndAlso Not Disconnected
            End Get
        End Property

#End Region

    End Class
End Namespace
