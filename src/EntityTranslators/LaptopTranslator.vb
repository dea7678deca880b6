Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
    ''' <summary>
    ''' Maps one laptop. Its initialization records go through the shared translator service. Coming
    ''' back, it records the original values.
    ''' </summary>
    Public Class LaptopTranslator
        Inherits EntityMapperTranslator(Of cLaptop, Laptop)

#Region " EntityMapperTranslator Overrides "

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cLaptop) As Laptop
            Dim laptopEntity = New Laptop()

            laptopEntity.isNew = value.isNew
            laptopEntity.isChanged = value.isChanged
            laptopEntity.ID = value.ID
            laptopEntity.ScheduleOffset = value.ScheduleOffset
            ' ToArray gives the service a snapshot of the client list, so records added to or
            ' removed from cLaptopInitializationList afterwards do not reach this entity.
            laptopEntity.LaptopInitializationList = service.Translate(Of LaptopInitialization())(value.cLaptopInitializationList.ToArray())

            Return laptopEntity

        End Function

        ''' <summary>
        ''' Only ID and ScheduleOffset are recorded as original values. Edits inside the
        ''' initialization records are tracked by those records' own OriginalValues, which
        ''' CheckIfSaveNeeded checks level by level, so cLaptop.isChanged stays False when only a
        ''' nested key changes. Example: ScheduleOffset is loaded as 30 and the user sets 45, so
        ''' IsValueChanged compares 30 with 45 and isChanged turns True.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Laptop) As cLaptop
            Dim laptop = New cLaptop()
            laptop.OriginalValues.Clear()
            laptop.ID = value.ID
            laptop.OriginalValues.Add("ID", value.ID)
            laptop.ScheduleOffset = value.ScheduleOffset
            laptop.OriginalValues.Add("ScheduleOffset", value.ScheduleOffset)
            laptop.cLaptopInitializationList = New ClientList(Of cLaptopInitialization)(service.Translate(Of cLaptopInitialization())(value.LaptopInitializationList))

            Return laptop

        End Function

#End Region

    End Class
End Namespace
