Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
    ''' <summary>
    ''' Maps one laptop initialization record: its keys and allocated IDs. Coming back, it records
    ''' the original values, which the ...IsChanged checks compare with.
    ''' </summary>
    Public Class LaptopInitializationTranslator
        Inherits EntityMapperTranslator(Of cLaptopInitialization, LaptopInitialization)

#Region " EntityMapperTranslator Overrides "

        ''' <summary>
        ''' Copies the screen record into a new service entity field by field. isChanged is the
        ''' value worked out from OriginalValues at this moment, so a loaded record whose edits were
        ''' set back to the loaded values goes out with isChanged False.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cLaptopInitialization) As LaptopInitialization
            Dim initializationEntity = New LaptopInitialization()

            initializationEntity.isNew = value.isNew
            initializationEntity.isChanged = value.isChanged
            initializationEntity.ID = value.ID
            initializationEntity.InitialValidationKey = value.InitialValidationKey
            initializationEntity.AuthorizationKey = value.AuthorizationKey
            initializationEntity.FFFamilyID = value.FFFamilyID
            initializationEntity.FFMemberID = value.FFMemberID
            initializationEntity.FINr = value.FINr
            initializationEntity.FFErrorID = value.FFErrorID

            Return initializationEntity

        End Function

        ''' <summary>
        ''' Each property is set first, then its loaded value is recorded under the same name. The
        ''' names must match the property names exactly, because cSynchEntity reads the current
        ''' value back with CallByName. The stored value must be boxed as the same type the property
        ''' returns, because Object.Equals on boxed numbers of different types gives False. isNew
        ''' keeps its default False, so a loaded record counts as saved until a property differs
        ''' from its recorded value.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As LaptopInitialization) As cLaptopInitialization
            Dim initialization = New cLaptopInitialization()
            initialization.OriginalValues.Clear()
            initialization.ID = value.ID
            initialization.OriginalValues.Add("ID", value.ID)
            initialization.InitialValidationKey = value.InitialValidationKey
            initialization.OriginalValues.Add("InitialValidationKey", value.InitialValidationKey)
            initialization.AuthorizationKey = value.AuthorizationKey
            initialization.OriginalValues.Add("AuthorizationKey", value.AuthorizationKey)
            initialization.FFFamilyID = value.FFFamilyID
            initialization.OriginalValues.Add("FFFamilyID", value.FFFamilyID)
            initialization.FFMemberID = value.FFMemberID
            initialization.OriginalValues.Add("FFMemberID", value.FFMemberID)
            initialization.FINr = value.FINr
            initialization.OriginalValues.Add("FINr", value.FINr)
            initialization.FFErrorID = value.FFErrorID
            initialization.OriginalValues.Add("FFErrorID", value.FFErrorID)

            Return initialization

        End Function

#End Region

    End Class
End Namespace
