Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' The laptop that has claimed a sync group, with its initialization record.
    ''' </summary>
    Public Class cLaptop
        Inherits cSynchEntity

#Region " Attributes "

        Private _scheduleOffset As Integer

#End Region

#Region " Properties "

        Public Property ID As Guid

        ''' <summary>
        ''' Minutes after the start of the download window.
        ''' </summary>
        Public Property ScheduleOffset() As Integer
            Get
                Return _scheduleOffset
            End Get
            Set(ByVal value As Integer)
                SetValue(_scheduleOffset, value)
            End Set
        End Property

        Public Property cLaptopInitializationList As New ClientList(Of cLaptopInitialization)

#End Region

    End Class
End Namespace
