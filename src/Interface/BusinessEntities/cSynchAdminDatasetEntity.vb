Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' The Synch Admin dataset as the screen holds it: every sync group, the claimed ones in
    ''' FilteredList, and the service's messages.
    ''' </summary>
    Public Class cSynchAdminDatasetEntity

#Region " Properties "

        Public Property cSyncGroupList As New ClientList(Of cSyncGroup)
        Public Property cSyncGroupDeletedList As New ClientList(Of cSyncGroup)
        Public Property cServiceMessages As New ClientList(Of String)

        ''' <summary>
        ''' The groups that a laptop has claimed; these are the groups the screen shows.
        ''' </summary>
        Public Property FilteredList As New ClientList(Of cSyncGroup)

#End Region

#Region " Methods "

        ''' <summary>
        ''' True when any group, laptop, initialization record or synch clinic entry is new or changed.
        ''' </summary>
        Public Function CheckIfSaveNeeded() As Boolean
            Return cSyncGroupList.Any(Function(sg) sg.isNew OrElse sg.isChanged _
                OrElse sg.cSynchClinicList.Any(Function(clinic) clinic.isNew OrElse clinic.isChanged) _
                OrElse sg.cLaptopList.Any(Function(laptop) laptop.isNew OrElse laptop.isChanged _
                    OrElse laptop.cLaptopInitializationList.Any(Function(init) init.isNew OrElse init.isChanged)))
        End Function

#End Region

    End Class
End Namespace
