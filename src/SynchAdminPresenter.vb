#Region "Namespaces"

Imports TALMEBEX
Imports System.Linq
Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface

#End Region

''' <summary>
''' Presenter for the synchronization administration screen
''' </summary>
''' <remarks></remarks>
Public Class SynchAdminPresenter
    Inherits Presenter(Of ISynchAdmin)

#Region "Event Declarations"

    '******************************************************************************
    ' EVENT: SendMessages
    '
    ' PURPOSE: This event is fired to the parent presenter to notify them when 
    '           the message controller is to be activated and show the error 
    '           messages  
    '******************************************************************************
    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)))

    <EventPublication("StatusUpdate", PublicationScope.Global)> _
    Public Event ShowStatusMessage As EventHandler(Of EventArgs(Of String))

#End Region

#Region "Private Variables"
    Private _systemAdminService As SystemAdminProxyService.ISystemAdminProxyService ' Service to access the system admin domain model
    Private _translator As IEntityTranslatorService
    Private _synchAdminEntity As cSynchAdminDatasetEntity ' Parent dataset for the Synch Admin database
    Private _strErrorMsg As New System.Text.StringBuilder
    Private _systemParamService As ISystemParameterService
    Private _codeLocalAgencyService As ILocalAgencyService
    Private _clinicList As New ClientList(Of cClinicList)
    Private _agencyList As New ClientList(Of cLocalAgency)
    Private _activeAgencyList As New ClientList(Of cLocalAgency)
    ''' <summary>
    ''' Nothing here is 0, which DownloadWindowSpan treats as not yet loaded.
    ''' </summary>
    Private _downloadWindowSpan As Integer = Nothing


#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Data is Nothing until OnViewReady loads it, so members that read Data need the view to be
    ''' ready first.
    ''' </summary>
    Public ReadOnly Property Data() As cSynchAdminDatasetEntity
        Get
            Return _synchAdminEntity
        End Get
    End Property

    ''' <summary>
    ''' Update the local agency lists
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetLocalAgency() As ClientList(Of cLocalAgency)
        Get
            ' get local agencies
            _agencyList = _codeLocalAgencyService.GetLocalAgencies(True)
            ' _activeAgencyList is refreshed only here, so GetActiveUnsetLAClinic sees an empty
            ' list until this property has been read.
            _activeAgencyList = _codeLocalAgencyService.GetLocalAgencies(False, True)
            Return _agencyList
        End Get
    End Property

    Public Function GetActiveUnsetLAClinic() As ClientList(Of cLocalAgency)
        ' remove all clinics based on their status
        Dim _newAgencyList As New ClientList(Of cLocalAgency)
        Dim _newClinicList As cClinicList
        ' Clinics already claimed by a laptop-holding group in FilteredList are also removed
        ' below. An agency left with no clinics is still offered when no group claims the agency
        ' as a whole (FFClinicID 0).
        For Each ThisAgency As cLocalAgency In _activeAgencyList
            ' The removals below are applied to the object returned by CloneMe, not to ThisAgency.
            Dim ThisClone As cLocalAgency = ThisAgency.CloneMe
            ' A clinic is kept only if DisconnectedClinicIn has the value False or
            ' SeparateSnapshotIn is set. A clinic whose DisconnectedClinicIn is empty is dropped
            ' unless it has a separate snapshot.
            ThisClone.cClinicListList.RemoveAll(Function(thisclinic) Not ((thisclinic.DisconnectedClinicIn.HasValue AndAlso Not thisclinic.DisconnectedClinicIn.Value) _
                                                OrElse thisclinic.SeparateSnapshotIn))
            ' remove all claimed clients
            ThisClone.cClinicListList.RemoveAll(Function(ThisClinic) Data.FilteredList.FirstOrDefault(Function(sg) sg.FFLocalAgencyID = ThisClinic.FFLocalAgencyID AndAlso sg.FFClinicID = ThisClinic.FFClinicID) IsNot Nothing)

            ' Add the new agency to the list of clients if they have any clinics
            ' or all the clinics in the agency have been claimed
            If ThisClone.cClinicListList.Count = 0 Then
                ' if the last clinic has been claimed, then no need to add the agency to the list
                If Data.FilteredList.FirstOrDefault(Function(sg) sg.FFLocalAgencyID = ThisClone.FFLocalAgencyID AndAlso sg.FFClinicID = 0) Is Nothing Then
                    ' The placeholder clinic with zero IDs goes at index 0 so the clinic dropdown
                    ' starts with an empty choice. The Else branch builds the same placeholder.
                    _newClinicList = New cClinicList
                    With _newClinicList
                        .ID = Guid.Empty
                        .LA_ID = ThisClone.ID
                        .FFClinicID = 0
                        .FFLocalAgencyID = 0
                        .Name = String.Empty
                    End With
                    ' add a blank clinic to the new agency so that they can view the clinics through the dropdown
                    ThisClone.cClinicListList.Insert(0, _newClinicList)
                    ' add agency to list if any clinics haven't been claimed
                    _newAgencyList.Add(ThisClone)
                End If
            Else
                _newClinicList = New cClinicList
                With _newClinicList
                    .ID = Guid.Empty
                    .LA_ID = ThisClone.ID
                    .FFClinicID = 0
                    .FFLocalAgencyID = 0
                    .Name = String.Empty
                End With
                ' add a blank clinic to the new agency so that they can view the clinics through the dropdown
                ThisClone.cClinicListList.Insert(0, _newClinicList)
                ' add agency to list if any clinics haven't been claimed
                _newAgencyList.Add(ThisClone)
            End If

        Next

        Dim emptymodel As cLocalAgency = New cLocalAgency

        With emptymodel
            .ID = Guid.Empty
            .FFLocalAgencyID = 0
            .Name = String.Empty
            _newClinicList = New cClinicList
            With _newClinicList
                .ID = Guid.Empty
                .LA_ID = emptymodel.ID
                .FFClinicID = 0
                .FFLocalAgencyID = 0
                .Name = String.Empty
            End With
            .cClinicListList.Insert(0, _newClinicList)
        End With

        ' An empty agency holding an empty clinic is always appended last, so the returned list is
        ' never empty, even when every agency has been filtered out.
        _newAgencyList.Add(emptymodel)

        Return _newAgencyList
    End Function

    Public ReadOnly Property DownloadWindowSpan() As Integer
        Get
            ' Nothing for an Integer is 0, so 0 doubles as "not yet loaded". A span that works out
            ' to 0 is read from the parameter service again on every call.
            If _downloadWindowSpan = Nothing Then
                Dim _SystemParameterItem As SystemParameterController.Interface.BusinessEntities.cSystemParameter = _systemParamService.GetSystemParameter("Batch.Synch.DownloadWindowSpan")
                ' PairMax minus PairMin is multiplied by 60 and rounded by Convert.ToInt32. For
                ' example, PairMin 1 and PairMax 2.5 give 90. A result ending in exactly .5 rounds
                ' to the even neighbour.
                _downloadWindowSpan = Convert.ToInt32(CDec(_SystemParameterItem.PairMax - _SystemParameterItem.PairMin) * 60)
            End If
            Return _downloadWindowSpan
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Constructor(s)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(<ServiceDependency()> ByVal systemAdminService As SystemAdminProxyService.ISystemAdminProxyService, _
            <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        _translator = translator
        _systemAdminService = systemAdminService
    End Sub

#End Region

#Region " Dependent Services "
    ''' <summary>
    ''' Dependency injection for SystemParamService
    ''' </summary>
    ''' <value>Setter Only</value>
    ''' <remarks></remarks>
    <ServiceDependency()> _
    Public WriteOnly Property SystemParamService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _systemParamService = value
        End Set
    End Property

    ''' <summary>
    ''' Dependency injection for CodeLocalagencyService
    ''' </summary>
    ''' <value>Setter Only</value>
    ''' <remarks></remarks>
    <ServiceDependency()> _
    Public WriteOnly Property CodeLocalagencyService() As ILocalAgencyService
        Set(ByVal value As ILocalAgencyService)
            _codeLocalAgencyService = value
        End Set
    End Property

#End Region

#Region "Base Presenter methods"
    ''' <summary>
    ''' OnViewReady override method
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()

        ' Add save task
        AddSaveTask("Save", "&Save")
        ' The data must be loaded and translated before InitializeDatasetValues fills the display
        ' fields, and both steps must come before BindData binds the view to Data.
        Dim entitySynchAdmin As SynchAdminDatasetEntity = _systemAdminService.GetSynchAdmin 'gets all the domain object values
        _synchAdminEntity = _translator.Translate(Of cSynchAdminDatasetEntity)(entitySynchAdmin)
        Call InitializeDatasetValues()
        View.BindData()

        ' show system messages if any
        ShowSystemMessage()

    End Sub

    ''' <summary>
    ''' Saves the changes, when the Save task runs or CheckAndSave asks for it. The group being added,
    ''' else the current group, is validated first, and a new group claims the location that Validate
    ''' found for it in cSyncGroupList. The screen is then reloaded and stays on the saved group.
    ''' </summary>
    ''' <returns>True when the changes are stored; False when validation fails, which stops navigation and closing</returns>
    ''' <remarks></remarks>
    Public Overrides Function Save() As Boolean
        ' Leaving the box being typed in stores its text in the group, as in CheckAndSave.
        View.SetFocus()
        Dim currentGroup As cSyncGroup = If(Data.FilteredList.FirstOrDefault(Function(sg) sg.isNew), View.CurrentBoundItem)
        Dim ffLocalAgencyId As Short
        Dim ffClinicId As Integer
        If Not currentGroup Is Nothing Then
            If Not Validate(currentGroup.isNew, Not currentGroup.isNew, currentGroup.FFLocalAgencyID, currentGroup.FFClinicID, currentGroup) Then
                Return False
            End If
            ffLocalAgencyId = currentGroup.FFLocalAgencyID
            ffClinicId = If(currentGroup.FFClinicID, 0)
            If currentGroup.isNew Then
                ' The laptop moves to the existing group of the location; the typed computer name
                ' goes to its synch clinic entry, or the new entry becomes its entry.
                Dim matchSG As cSyncGroup = Data.cSyncGroupList.First(Function(sg) sg.FFLocalAgencyID = ffLocalAgencyId AndAlso sg.FFClinicID = ffClinicId)
                matchSG.cLaptopList.AddRange(currentGroup.cLaptopList)
                Dim newSynchClinic As cSynchClinic = currentGroup.cSynchClinicList(0)
                If matchSG.cSynchClinicList.Count = 0 Then
                    newSynchClinic.FFLocalAgencyID = ffLocalAgencyId
                    newSynchClinic.FFClinicID = ffClinicId
                    matchSG.cSynchClinicList.Add(newSynchClinic)
                ElseIf Not currentGroup.Disconnected Then
                    matchSG.cSynchClinicList(0).NDTComputerNm = newSynchClinic.NDTComputerNm
                End If
            End If
        End If

        Dim entitySynchAdmin As SynchAdminDatasetEntity = _systemAdminService.SaveSynchAdmin(_translator.Translate(Of SynchAdminDatasetEntity)(Data))
        _synchAdminEntity = _translator.Translate(Of cSynchAdminDatasetEntity)(entitySynchAdmin)
        Call InitializeDatasetValues()
        View.BindData(ffLocalAgencyId, ffClinicId)
        RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)(String.Join(Environment.NewLine, Data.cServiceMessages)))
        Return True

    End Function

    Public Sub GetAgencyClinicName(ByVal synchGroup As cSyncGroup)
        ' Nothing is changed when the agency ID is not positive or no matching clinic is loaded.
        ' Without a clinic ID, the name comes from the first clinic of the agency and has no
        ' "/clinic" part.
        If synchGroup.FFLocalAgencyID > 0 Then
            If synchGroup.FFClinicID IsNot Nothing AndAlso synchGroup.FFClinicID > 0 Then
                Dim _Clinic As cClinicList = _clinicList.Where(Function(clinic) clinic.FFLocalAgencyID = synchGroup.FFLocalAgencyID AndAlso clinic.FFClinicID = synchGroup.FFClinicID).FirstOrDefault
                If _Clinic IsNot Nothing Then
                    synchGroup.AgencyClinicName = _Clinic.FFLocalAgencyID.ToString() + " " + _Clinic.LocalAgencyName + "/" + _Clinic.ClinicFFID_ClinicName
                End If
            Else
                Dim _Clinic As cClinicList = _clinicList.Where(Function(clinic) clinic.FFLocalAgencyID = synchGroup.FFLocalAgencyID).FirstOrDefault
                If _Clinic IsNot Nothing Then
                    synchGroup.AgencyClinicName = _Clinic.FFLocalAgencyID.ToString() & " " & _Clinic.LocalAgencyName
                End If
            End If
        End If
    End Sub

    Private Sub InitializeDatasetValues()
        ' The clinic list is fetched only once per presenter. Later calls reuse it, so clinics
        ' added elsewhere are not seen until the presenter is created again.
        If _clinicList.Count = 0 Then
            ' get list of clinics to display
            _clinicList = _codeLocalAgencyService.GetClinics()
        End If
        ' list of clinics that have been claimed
        ' the FilteredList contains the claimed client list which will be filtered in the repositories
        Data.FilteredList.Clear()
        For Each thisSyncGroup As cSyncGroup In _synchAdminEntity.cSyncGroupList ' for each claimed client in the database, query the appropriate cLocalAgency object 
            Dim tempFFagencyId As Short
            Dim tempFFclinicId As Integer
            Dim laclinic As cClinicList

            ' every group record to be displayed is valid since it comes from the database
            thisSyncGroup.ValidGroup = True

            tempFFagencyId = thisSyncGroup.FFLocalAgencyID
            tempFFclinicId = thisSyncGroup.FFClinicID

            ' add locations with valid laptops to Filtered List
            If thisSyncGroup.cLaptopList IsNot Nothing AndAlso thisSyncGroup.cLaptopList.Count > 0 Then
                thisSyncGroup.HasLaptop = True
                ' Only groups with at least one laptop enter FilteredList. GetActiveUnsetLAClinic,
                ' Validate and CheckAndSave treat that list as the set of claimed locations.
                Data.FilteredList.Add(thisSyncGroup)
            End If

            If thisSyncGroup.FFClinicID IsNot Nothing AndAlso thisSyncGroup.FFClinicID > 0 Then
                laclinic = _clinicList.Where(Function(clinic) clinic.FFLocalAgencyID = tempFFagencyId AndAlso clinic.FFClinicID = tempFFclinicId).FirstOrDefault
            Else
                ' A group without a clinic ID is an agency-level group and is always marked
                ' Disconnected. It is matched to the first clinic of its agency only to fill LA_ID
                ' and the agency name.
                thisSyncGroup.Disconnected = True
                laclinic = _clinicList.Where(Function(clinic) clinic.FFLocalAgencyID = tempFFagencyId).FirstOrDefault
            End If

            If laclinic IsNot Nothing Then
                If Not thisSyncGroup.Disconnected Then
                    thisSyncGroup.LA_ID = laclinic.LA_ID
                    thisSyncGroup.Cln_ID = laclinic.ID
                    thisSyncGroup.AgencyClinicName = laclinic.FFLocalAgencyID.ToString() + " " + laclinic.LocalAgencyName + "/" + laclinic.ClinicFFID_ClinicName
                    If laclinic.DisconnectedClinicIn IsNot Nothing Then
                        ' For a clinic-level group, the clinic's DisconnectedClinicIn, when set,
                        ' overrides the Disconnected value loaded with the group. This runs after
                        ' the branch above has been chosen.
                        thisSyncGroup.Disconnected = laclinic.DisconnectedClinicIn
                    End If

                Else
                    thisSyncGroup.LA_ID = laclinic.LA_ID
                    thisSyncGroup.AgencyClinicName = laclinic.FFLocalAgencyID.ToString() & " " & laclinic.LocalAgencyName
                End If
            End If
            Dim LocationDesc As String
            If thisSyncGroup.FFClinicID IsNot Nothing AndAlso thisSyncGroup.FFClinicID > 0 Then
                ' LocationDesc reads "agency/clinic", e.g. agency 12 and clinic 3 give "12/3".
                ' Agency-level groups give "12/0".
                LocationDesc = thisSyncGroup.FFLocalAgencyID.ToString() & "/" & thisSyncGroup.FFClinicID.ToString()
            Else
                LocationDesc = thisSyncGroup.FFLocalAgencyID.ToString() & "/0"
            End If
            If thisSyncGroup.Disconnected Then
                thisSyncGroup.InformationDesc = "Information about disconnected server for " & LocationDesc
            Else
                thisSyncGroup.InformationDesc = "Information about NDT server for " & LocationDesc
            End If
        Next

    End Sub


    Public Function CreateNewPlaceholderSyncGroup() As cSyncGroup
        Return New cSyncGroup(True)

    End Function

    Public Sub RegenerateKeys(ByVal syncGroup As cSyncGroup)
        ' Only the first laptop's first initialization record gets new keys. Nothing happens if
        ' either list is empty.
        If Not syncGroup Is Nothing Then
            If syncGroup.cLaptopList.Count > 0 Then
                If syncGroup.cLaptopList(0).cLaptopInitializationList.Count > 0 Then
                    syncGroup.cLaptopList(0).cLaptopInitializationList(0).UpdateKeys()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Perform field validations
    ''' This function is common for New Sync gropu, batch update entire group, batch update laptop, batch update initialization process
    ''' </summary>
    ''' <param name="forNew">In the addition process, either the user can add new sync group or update the current sync group in a batch record</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Validate(ByVal forNew As Boolean, ByVal forEdit As Boolean, ByVal ffLocalAgencyID As Short, ByVal ffClinicID As Nullable(Of Integer), ByVal synchGroup As cSyncGroup)
        ' Every call raises SendMessages with the collected list, even an empty one, which
        ' replaces any messages shown before.
        Dim oResults As New ValidationResults
        Dim strProperty_Name As String
        If forNew Then
            ' ValidGroup is reset only for a new group, and only the location checks in this
            ' branch clear it. The computer name and ID checks below add messages without touching
            ' it.
            synchGroup.ValidGroup = True
            ' Local Agency is required
            If ffLocalAgencyID = 0 Then
                ' Notify the user that they must resolve the error for the active mode to be enabled
                synchGroup.ValidGroup = False
                Dim properties As New List(Of String)
                properties.Add("Local Agency")
                oResults.AddResult(New WICValidationResult(properties, "9001", Me, "Local Agency", Nothing, Nothing))
            End If
            If ffLocalAgencyID > 0 Then
                Dim matchSG As cSyncGroup = Nothing

                ' A clinic ID matches the exact clinic group, while an empty or zero clinic ID
                ' matches the agency-level group with FFClinicID 0. The location must already
                ' exist in cSyncGroupList (9065) and must not already hold a laptop (9066).
                If Not ffClinicID Is Nothing AndAlso ffClinicID.Value <> 0 Then
                    matchSG = Data.cSyncGroupList.FirstOrDefault(Function(sg) sg.FFLocalAgencyID = ffLocalAgencyID AndAlso sg.FFClinicID = ffClinicID)
                    strProperty_Name = "Local Agency/Clinic"
                Else
                    matchSG = Data.cSyncGroupList.FirstOrDefault(Function(sg) sg.FFLocalAgencyID = ffLocalAgencyID AndAlso sg.FFClinicID = 0)
                    strProperty_Name = "Local Agency"
                End If
                If matchSG Is Nothing Then
                    synchGroup.ValidGroup = False
                    Dim properties As New List(Of String)
                    properties.Add(strProperty_Name)
                    oResults.AddResult(New WICValidationResult(properties, "9065", Me, "Local Agency/Clinic", Nothing, Nothing))
                Else
                    If matchSG.cLaptopList.Count > 0 Then
                        synchGroup.ValidGroup = False
                        Dim properties As New List(Of String)
                        properties.Add(strProperty_Name)
                        oResults.AddResult(New WICValidationResult(properties, "9066", Me, "Local Agency/Clinic", Nothing, Nothing))
                    Else

                        Dim _filteredSyncgroup As cSyncGroup
                        If Not ffClinicID Is Nothing AndAlso ffClinicID.Value <> 0 Then
                            ' The clinic case searches all of cSyncGroupList, while the agency
                            ' case searches only FilteredList. Both skip synchGroup itself so it
                            ' cannot conflict with itself.
                            _filteredSyncgroup = Data.cSyncGroupList.FirstOrDefault(Function(sg) sg IsNot synchGroup AndAlso sg.FFLocalAgencyID = ffLocalAgencyID AndAlso sg.FFClinicID = ffClinicID)
                        Else
                            _filteredSyncgroup = Data.FilteredList.FirstOrDefault(Function(sg) sg IsNot synchGroup AndAlso sg.FFLocalAgencyID = ffLocalAgencyID AndAlso sg.FFClinicID = 0)
                        End If

                        If Not _filteredSyncgroup Is Nothing AndAlso _filteredSyncgroup.cLaptopList.Count > 0 Then
                            synchGroup.ValidGroup = False
                            Dim properties As New List(Of String)
                            properties.Add(strProperty_Name)
                            oResults.AddResult(New WICValidationResult(properties, "9066", Me, "Local Agency/Clinic", Nothing, Nothing))
                        Else
                            If matchSG.cSynchClinicList.Count > 0 Then
                                ' A DisconnectedClinicIn without a value is treated as
                                ' disconnected.
                                synchGroup.Disconnected = If(matchSG.cSynchClinicList(0).DisconnectedClinicIn Is Nothing, True, matchSG.cSynchClinicList(0).DisconnectedClinicIn.Value)
                            End If

                        End If

                    End If
                End If
            End If
        End If

        'BR4 The computer name must be populated.
        If Not synchGroup.Disconnected AndAlso synchGroup.cSynchClinicList.Count > 0 AndAlso String.IsNullOrWhiteSpace(synchGroup.cSynchClinicList(0).NDTComputerNm) Then
            ' The computer name is required only for a connected group that has a clinic entry.
            Dim properties As New List(Of String)
            properties.Add("Computer Name")
            oResults.AddResult(New WICValidationResult(properties, "9001", Me, "Computer Name", Nothing, Nothing))
        End If
        ' local variables to hold values for binding
        Dim tempSyncInitialization As cLaptopInitialization = Nothing
        Dim tempLaptop As cLaptop

        If synchGroup.cLaptopList.Count > 0 Then 'If there is a cLaptop object in the Sync Group
            tempLaptop = synchGroup.cLaptopList(0)
            ' An offset equal to DownloadWindowSpan is accepted. The span is passed as the limit
            ' shown in message 9059.
            If tempLaptop.ScheduleOffset > DownloadWindowSpan Then
                ' add ErrorMessage to the errorMessage object
                Dim properties As New List(Of String)
                properties.Add("Schedule Offset")
                properties.Add(DownloadWindowSpan)
                oResults.AddResult(New WICValidationResult(properties, "9059", Me, "Schedule Offset", Nothing, Nothing))
            End If
            If tempLaptop.cLaptopInitializationList.Count > 0 Then 'If there is a cLaptopInitialization object (RFIP)
                tempSyncInitialization = tempLaptop.cLaptopInitializationList(0)
                ' Each ID follows the same rule. A value that is not positive gives "required"
                ' (9001), 1 to 499 gives 9007 with the limit 499, and 500 or more passes. The
                ' Error Number uses the same rule with 250 and the limit 249.
                If tempSyncInitialization.FFFamilyID <= 0 Then
                    ' add ErrorMessage to the errorMessage object
                    Dim properties As New List(Of String)
                    properties.Add("Family ID")
                    oResults.AddResult(New WICValidationResult(properties, "9001", Me, "Family ID", Nothing, Nothing))
                ElseIf tempSyncInitialization.FFFamilyID < 500 Then
                    ' add ErrorMessage to the errorMessage object
                    Dim properties As New List(Of String)
                    properties.Add("Family ID")
                    properties.Add("499")
                    oResults.AddResult(New WICValidationResult(properties, "9007", Me, "Family ID", Nothing, Nothing))

                End If
                If tempSyncInitialization.FFMemberID <= 0 Then
                    ' add ErrorMessage to the errorMessage object
                    Dim properties As New List(Of String)
                    properties.Add("Member ID")
                    oResults.AddResult(New WICValidationResult(properties, "9001", Me, "Member ID", Nothing, Nothing))
                ElseIf tempSyncInitialization.FFMemberID < 500 Then
                    ' add ErrorMessage to the errorMessage object
                    Dim properties As New List(Of String)
                    properties.Add("Member ID")
                    properties.Add("499")
                    oResults.AddResult(New WICValidationResult(properties, "9007", Me, "Member ID", Nothing, Nothing))
                End If
                If tempSyncInitialization.FINr <= 0 Then
                    Dim properties As New List(Of String)
                    properties.Add("FI Number")
                    oResults.AddResult(New WICValidationResult(properties, "9001", Me, "FI Number", Nothing, Nothing))
                ElseIf tempSyncInitialization.FINr < 500 Then
                    ' add ErrorMessage to the errorMessage object
                    Dim properties As New List(Of String)
                    properties.Add("FI Number")
                    properties.Add("499")
                    oResults.AddResult(New WICValidationResult(properties, "9007", Me, "FI Number", Nothing, Nothing))
                End If
                If tempSyncInitialization.FFErrorID <= 0 Then
                    ' add ErrorMessage to the errorMessage object
                    Dim properties As New List(Of String)
                    properties.Add("Error Number")
                    oResults.AddResult(New WICValidationResult(properties, "9001", Me, "Error Number", Nothing, Nothing))
                ElseIf tempSyncInitialization.FFErrorID < 250 Then
                    Dim properties As New List(Of String)
                    properties.Add("Error Number")
                    properties.Add("249")
                    oResults.AddResult(New WICValidationResult(properties, "9007", Me, "Error Number", Nothing, Nothing))
                End If
            End If
        End If

        ' Populate ErrorMessages object and create error message
        Dim ErrorMessages As New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
        Dim isValid As Boolean = True

        'Clear StringBuilder
        If _strErrorMsg Is Nothing Then
            _strErrorMsg = New Text.StringBuilder
        Else
            ' The builder is emptied on each call so it holds only this call's messages.
            _strErrorMsg.Length = 0
        End If
        Dim errorMessageService As ErrorMessageController.Interface.Services.IErrorMessageService
        errorMessageService = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)

        'Populate StringBuilder from results collection
        For Each vr As WICValidationResult In oResults
            Dim ErrorMessage As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorMessageService.GetErrorMessage(Convert.ToInt32(vr.Message))
            ErrorMessage.PublicErrorDc = String.Format(ErrorMessage.PublicErrorDc, vr.Parameters)
            _strErrorMsg.AppendLine(ErrorMessage.PublicErrorDc)
            ErrorMessages.Add(ErrorMessage)
        Next

        'Validate the result modal validation objects
        Dim noErrors As Boolean = ErrorMessages.Count = 0
        ' Make sure Add/Update Screens cannot be saved if the user does not enter, select or populate a 
        ' required field or an invalid field. 
        ' In the future, if error messages appear, the screen will be in ReadOnly mode or Form will close.
        If isValid Then
            'If a family ID, member ID, etc and needed then disabled the uneeded fields

            If Not tempSyncInitialization Is Nothing AndAlso Not tempSyncInitialization.isNew Then
                ' Validate's return value was fixed by noErrors before these checks. A changed
                ' Family, Member, FI or Error number on an existing initialization record is shown
                ' as message 9067 but never makes Validate return False.
                If tempSyncInitialization.FamilyIDIsChanged() Then
                    Dim ErrorMessage As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorMessageService.GetErrorMessage(9067)
                    ErrorMessage.PublicErrorDc = String.Format(ErrorMessage.PublicErrorDc, "Family IDs")
                    ErrorMessages.Add(ErrorMessage)
                End If
                If tempSyncInitialization.MemberIDIsChanged() Then
                    Dim ErrorMessage As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorMessageService.GetErrorMessage(9067)
                    ErrorMessage.PublicErrorDc = String.Format(ErrorMessage.PublicErrorDc, "Member IDs")
                    ErrorMessages.Add(ErrorMessage)
                End If
                If tempSyncInitialization.FINumberIsChanged() Then
                    Dim ErrorMessage As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorMessageService.GetErrorMessage(9067)
                    ErrorMessage.PublicErrorDc = String.Format(ErrorMessage.PublicErrorDc, "FI Numbers")
                    ErrorMessages.Add(ErrorMessage)
                End If
                If tempSyncInitialization.ErrorNumberIsChanged() Then
                    Dim ErrorMessage As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = errorMessageService.GetErrorMessage(9067)
                    ErrorMessage.PublicErrorDc = String.Format(ErrorMessage.PublicErrorDc, "Error Numbers")
                    ErrorMessages.Add(ErrorMessage)
                End If
            End If
        Else
            View.MakeReadOnlyAdd()
        End If

        ' Notify the user that they must resolve the error for the active mode to be enabled
        ShowErrorMessages(ErrorMessages)

        ' Return whether the validation found no errors
        Return noErrors

    End Function

#End Region

#Region "Private/Friend Methods"

    ''' <summary>
    ''' Save changes while navigating to a different screen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CheckAndSave() As Boolean
        View.SetFocus()
        Dim _continueTab As Boolean = True
        Dim _saveChanges As Boolean = False

        ' A save is proposed when the dataset reports changes or any claimed group is still new.
        If Data.CheckIfSaveNeeded() OrElse Data.FilteredList.FirstOrDefault(Function(sg) sg.isNew) IsNot Nothing Then
            _saveChanges = True
        End If
        ' Check if the values have been modified
        If _saveChanges Then
            ' Prompt user to confirm save
            Dim _ErrorMsgSvc As ErrorMessageController.Interface.Services.IErrorMessageService
            _ErrorMsgSvc = WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)
            Dim _ErrorMessage As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = _ErrorMsgSvc.GetErrorMessage(9041)
            Select Case MessageBox.Show(_ErrorMessage.PublicErrorDc, "Save Confirmation", _
                                        MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes 'Save changes
                    ' The result of Save becomes the result of this method, so it decides whether
                    ' navigation continues.
                    _continueTab = Save()

                Case DialogResult.No
                    _continueTab = True

                Case DialogResult.Cancel
                    ' Cancel keeps the view open and stops navigation.
                    _continueTab = False
            End Select
        Else
            _continueTab = True
        End If

        Return _continueTab

    End Function

#End Region

#Region " Error Messages "
    Public Sub ShowErrorMessages(ByVal errors As ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))
        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage))(errors))
    End Sub

    Public Sub ClearErrorMessages()
        ' send blank list to clear all error messages
        Dim Messages As ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage) = New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
        ShowErrorMessages(Messages)
    End Sub
#End Region

#Region "setsecurity in grid"

    Public Function Setsecurity(ByVal viewName As String) As IUnitAccess
        Dim pagesecurity As SecurityController.Interface.Services.ISecurityService
        pagesecurity = WorkItem.Services.Get(Of SecurityController.Interface.Services.ISecurityService)(True)
        Dim unitPermissions As IUnitAccess
        unitPermissions = pagesecurity.GetUnitPermission(viewName)
        Return unitPermissions
    End Function

#End Region

#Region " Close Commands "

    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()
        View.PrepareToClose()
    End Sub

    Public Sub OnCloseView()
        ' Close the view
        MyBase.CloseView()
        ' Remove save task
        RemoveSaveTask()
        ' Remove error and status messages
        RemoveSystemMessage()
        ' dispose the view to release the memory
        Dim _viewdispose As IDisposable = TryCast(View, IDisposable)
        If _viewdispose IsNot Nothing Then
            ' Only a view that implements IDisposable is disposed. The presenter itself is
            ' disposed last, after the save task and messages have been removed.
            _viewdispose.Dispose()
        End If

        ' Dispose the current presenter
        Dispose()

    End Sub

    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
        ' The result goes back through e.Data so the publisher learns whether the view closed. The
        ' view closes only when CheckAndSave allows it.
        e.Data = CheckAndSave()
        If e.Data Then
            OnCloseView()
        End If
    End Sub


    ''' <summary>
    ''' Event Handler that handles the CloseYourView event - this event is activated
    ''' when the Edit or Add menu items are clicked on the Clients header toolbar 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub

    ''' <summary>
    ''' Close view event handler - fired when the Return button is clicked
    ''' </summary>
    ''' <param name="sender">Publisher of the event</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks></remarks>
    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub


#End Region

End Class
