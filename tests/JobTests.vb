Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SystemAdminProxyService
Imports TALMEBEX.SystemWide.SynchAdmin
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities

''' <summary>One test a job of the module, through the host's window.</summary>
Public Class JobTests

    ''' <summary>
    ''' Gets the service dataset from the root work item's services and converts it into the
    ''' module's own entity types with the translator service, then checks the converted 12/1 group
    ''' field by field.
    ''' </summary>
    <Fact()>
    Public Sub LoadingTheModuleRegistersItsTranslators()
        Using shell As SynchAdminHost.Shell = SynchAdminHost.Shell.Start()
            Dim root = shell.RootWorkItem
            Dim dataset = root.Services.Get(Of IEntityTranslatorService)().Translate(Of cSynchAdminDatasetEntity)(root.Services.Get(Of ISystemAdminProxyService)().GetSynchAdmin())
            Dim group As cSyncGroup = dataset.cSyncGroupList.Single(Function(sg) sg.FFLocalAgencyID = 12 AndAlso sg.FFClinicID = 1)
            Assert.Equal(30, group.cLaptopList.Single().ScheduleOffset)
            Assert.Equal(500, group.cLaptopList.Single().cLaptopInitializationList.Single().FFFamilyID)
            Assert.Equal("NDT-RIVERSIDE", group.cSynchClinicList.Single().NDTComputerNm)
            ' The service holds five groups, while the navigator in the opening test lists three
            ' of them.
            Assert.Equal(5, dataset.cSyncGroupList.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Opens the screen and checks its first state: the view fills the main workspace, the
    ''' navigator lists the claimed locations by agency and clinic name, and the field boxes stay
    ''' read-only until Add or Edit.
    ''' </summary>
    <Fact()>
    Public Sub OpeningShowsTheClaimedLocationsReadOnly()
        Using screen As New OpenScreen()
            Assert.Same(screen.View, screen.Shell.MainWorkspace.Controls(0))
            Assert.Equal({"12 Riverside County/1 Main Street", "12 Riverside County/3 Hillcrest", "15 Lakeview District/1 Harbor"},
                         screen.Navigator.cboNavigator.Items.Cast(Of cSyncGroup)().Select(Function(sg) sg.AgencyClinicName))
            Assert.Equal("Information about NDT server for 12/1", screen.Find(Of TextBox)("txtDesc").Text)
            Assert.True(screen.Find(Of TextBox)("txtScheduleOffset").ReadOnly)
            Assert.True(screen.Find(Of WICComboBox)("cboLocalAgency").ReadOnly)
            ' A SaveTask is registered among the root work item's services while the screen is
            ' open; the closing test expects it to be gone once the screen has closed.
            Assert.NotNull(screen.Shell.RootWorkItem.Services.Get(Of SaveTask)())
            ' Nothing is asserted after Add; the step only has to run without throwing from the
            ' opening state.
            screen.Click("Add")
        End Using
    End Sub

    ''' <summary>
    ''' Moves the navigator between groups and checks that the field boxes follow the chosen group,
    ''' including one whose disconnected server hides the authorization key box.
    ''' </summary>
    <Fact()>
    Public Sub NavigatingShowsEachGroup()
        Using screen As New OpenScreen()
            screen.MoveTo("12 Riverside County/3 Hillcrest")
            Assert.Equal("Information about disconnected server for 12/3", screen.Find(Of TextBox)("txtDesc").Text)
            Assert.Equal("45", screen.Find(Of TextBox)("txtScheduleOffset").Text)
            Assert.False(screen.Find(Of TextBox)("txtAuthorizationKey").Visible)
            screen.MoveTo("15 Lakeview District/1 Harbor")
            Assert.Equal("NDT-LAKEVIEW", screen.Find(Of TextBox)("txtComputerName").Text)
            Assert.Equal("SQLWIC", screen.Find(Of TextBox)("txtDatabaseInstance").Text)
            Assert.Equal("M5JT6RGA", screen.Find(Of TextBox)("txtActivationCode").Text)
            Assert.Equal("60000", screen.Find(Of TextBox)("txtFamilyId").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Adds a new group and follows validation as the location is chosen: navigation is blocked
    ''' while the new record has errors, and only locations without a group are offered.
    ''' </summary>
    <Fact()>
    Public Sub AddingOffersOnlyFreeLocationsAndValidatesThem()
        Using screen As New OpenScreen()
            screen.Click("Add")
            Assert.True(screen.View.CurrentBoundItem.isNew)
            ' Each message is prefixed with its error ID and a colon, so here and below messages
            ' are picked out or excluded by that prefix.
            Assert.Contains("Local Agency is required.", screen.Messages.Single(Function(m) m.StartsWith("9001: Local Agency")))
            Assert.False(screen.Navigator.EnableNavigation)
            Dim agencies = screen.Find(Of WICComboBox)("cboLocalAgency")
            Assert.Equal({"12 Riverside County", "15 Lakeview District", ""}, agencies.Items.Cast(Of Object)().Select(Function(a) agencies.GetItemText(a)))
            ' Agency 12 on its own is not a synch location, so choosing it without a clinic raises
            ' 9065; the error clears once clinic 2 is chosen.
            screen.Choose("cboLocalAgency", CShort(12))
            Assert.Contains("9065: Local Agency is not set up as a synch location.", screen.Messages)
            Dim clinics = screen.Find(Of WICComboBox)("cboClinic")
            ' Clinics 1 and 3 of agency 12 already have groups (12/1 and 12/3 in the navigator),
            ' so clinic 2 is the only one offered besides the blank entry.
            Assert.Equal({"", "2 Oak Grove"}, clinics.Items.Cast(Of Object)().Select(Function(c) clinics.GetItemText(c)))
            screen.Choose("cboClinic", 2)
            Assert.DoesNotContain(screen.Messages, Function(m) m.StartsWith("9065") OrElse m.StartsWith("9066") OrElse m.StartsWith("9001: Local"))
            Assert.Equal("Information about NDT server for 12/2", screen.Find(Of TextBox)("txtDesc").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Edits the seeded 12/1 group: the location combo boxes stay read-only while the field boxes
    ''' open for typing, and the messages are compared as one ordered list, so their order matters
    ''' to this test.
    ''' </summary>
    <Fact()>
    Public Sub EditingLocksTheLocationAndValidatesTheFields()
        Using screen As New OpenScreen()
            screen.Click("Edit")
            Assert.True(screen.Find(Of WICComboBox)("cboLocalAgency").ReadOnly)
            Assert.False(screen.Find(Of TextBox)("txtScheduleOffset").ReadOnly)
            ' 121 is just over the 120-minute limit and 499 is the highest rejected family ID; 120
            ' and 900 below pass, so the limit includes 120.
            screen.Type("txtScheduleOffset", "121")
            screen.Type("txtComputerName", "")
            screen.Type("txtFamilyId", "499")
            Assert.Equal({"9001: Computer Name is required.", "9059: Schedule Offset cannot be greater than 120 minutes.", "9007: Family ID must be greater than 499.",
                          "9067: Changing Family IDs on an existing laptop can create duplicates on the server."}, screen.Messages)
            Assert.False(screen.Navigator.EnableNavigation)
            screen.Type("txtScheduleOffset", "120")
            screen.Type("txtComputerName", "NDT-NEW")
            screen.Type("txtFamilyId", "900")
            ' Once only the 9067 warning is left, navigation is enabled again, so that warning
            ' does not block it the way the 9001, 9059 and 9007 errors did.
            Assert.Equal({"9067: Changing Family IDs on an existing laptop can create duplicates on the server."}, screen.Messages)
            Assert.True(screen.Navigator.EnableNavigation)
        End Using
    End Sub

    ''' <summary>
    ''' Regenerating keys in edit mode gives the first laptop's first initialization keys that
    ''' differ from the seeded ones, and the activation code and authorization key boxes show the
    ''' new values.
    ''' </summary>
    <Fact()>
    Public Sub RegeneratingGivesASavedGroupNewKeys()
        Using screen As New OpenScreen()
            screen.Click("Edit")
            screen.Click("Regenerate Keys")
            Dim initialization = screen.View.CurrentBoundItem.cLaptopList(0).cLaptopInitializationList(0)
            Assert.NotEqual("H7KQ2MXP", initialization.InitialValidationKey)
            Assert.NotEqual("4F2A9C71D03B4E8A", initialization.AuthorizationKey)
            Assert.Equal(initialization.InitialValidationKey, screen.Find(Of TextBox)("txtActivationCode").Text)
            Assert.Equal(initialization.AuthorizationKey, screen.Find(Of TextBox)("txtAuthorizationKey").Text)
        End Using
    End Sub

    ''' <summary>Adds a claim of the location, fills it, moves to another group when one is named, and saves it from the menu.</summary>
    Friend Shared Function ClaimAndSave(ByVal screen As OpenScreen, ByVal agency As Short, ByVal clinic As Integer?, Optional ByVal moveTo As String = Nothing) As SyncGroup
        screen.Click("Add")
        screen.Choose("cboLocalAgency", agency)
        If clinic.HasValue Then screen.Choose("cboClinic", clinic.Value)
        ' 60 minutes is within the 120-minute limit and 700 is above the 499 family ID floor, so
        ' the claim passes the checks shown in the editing test.
        screen.Type("txtScheduleOffset", "60")
        screen.Type("txtComputerName", "NDT-NEW")
        For Each box In {"txtFamilyId", "txtMemberId", "txtFINumber", "txtErrorNumber"}
            screen.Type(box, "700")
        Next
        ' Moving away before Save lets callers check that a claim left behind in the navigator is
        ' still stored.
        If moveTo IsNot Nothing Then screen.MoveTo(moveTo)
        screen.Menu("Save")
        ' An agency-wide claim (clinic Nothing) is stored with FFClinicID 0, so the lookup uses 0
        ' for it.
        Return StoredGroup(screen, agency, If(clinic, 0))
    End Function

    ''' <summary>The group of the location as the system admin service holds it.</summary>
    Private Shared Function StoredGroup(ByVal screen As OpenScreen, ByVal agency As Short, ByVal clinic As Integer) As SyncGroup
        ' A fresh GetSynchAdmin call returns the stored state rather than the screen's objects;
        ' Single fails the test when the location has no group or more than one.
        Return screen.Shell.RootWorkItem.Services.Get(Of ISystemAdminProxyService)().GetSynchAdmin().SyncGroupList.Single(Function(sg) sg.FFLocalAgencyID = agency AndAlso sg.FFClinicID = clinic)
    End Function

    ''' <summary>
    ''' Saves two claims and then an edit from the menu, checking what the service stored, what the
    ''' status line says and which group the screen stays on.
    ''' </summary>
    <Fact()>
    Public Sub SavingAClaimStoresItAndStaysOnIt()
        Using screen As New OpenScreen()
            ' This time and the later Date.UtcNow bracket the save, so the insert time must be
            ' stamped during it, in UTC.
            Dim before As Date = Date.UtcNow
            Dim stored As SyncGroup = ClaimAndSave(screen, 15, Nothing)
            ' The status text is the service message that SaveSynchAdmin builds from its count of
            ' new and changed records.
            Assert.Equal("Synch Admin saved: 3 record(s) stored.", screen.Shell.StatusLine.Text)
            Assert.Equal("15 Lakeview District", screen.Navigator.cboNavigator.Text)
            Assert.True(screen.Find(Of TextBox)("txtScheduleOffset").ReadOnly)
            Assert.True(screen.Find(Of TextBox)("txtActivationCode").Visible)
            Assert.Empty(screen.Messages)
            ' SaveSynchAdmin gives a new record with an empty ID a random Guid, so this fixed ID
            ' shows the group already had its ID when it was sent.
            Assert.Equal(New Guid("50000000-0000-0000-0000-000000001500"), stored.ID)
            Assert.Equal(60, stored.LaptopList.Single().ScheduleOffset)
            Assert.Equal(700, stored.LaptopList.Single().LaptopInitializationList.Single().FFErrorID)
            Dim entry As SynchClinic = stored.SynchClinicList.Single()
            Assert.Equal({"NDT-NEW", "15/0"}, {entry.NDTComputerNm, entry.FFLocalAgencyID & "/" & entry.FFClinicID})
            Dim signedIn As New Guid("e0000000-0000-0000-0000-000000000001")
            Assert.Equal({signedIn, signedIn}, {entry.InsertStfpID, entry.ModifyStfpID})
            Assert.InRange(entry.InsertDt, before, Date.UtcNow)
            ' A claim is stored when the user has moved to another group before saving.
            Assert.Single(ClaimAndSave(screen, 12, 2, "15 Lakeview District/1 Harbor").LaptopList)
            Assert.Equal("12 Riverside County/2 Oak Grove", screen.Navigator.cboNavigator.Text)
            ' What is typed in the box that the user has not left is saved too.
            screen.Click("Edit")
            screen.Find(Of TextBox)("txtScheduleOffset").Text = "75"
            screen.Menu("Save")
            Assert.Equal(75, StoredGroup(screen, 12, 2).LaptopList.Single().ScheduleOffset)
        End Using
    End Sub

    ''' <summary>
    ''' Tries each answer to the closing question after an edit: Cancel keeps the view, Yes saves
    ''' the typed offset and closes, and No closes; a screen with no edit is closed as well.
    ''' </summary>
    <Fact()>
    Public Sub ClosingAsksAboutUnsavedChanges()
        Using screen As New OpenScreen()
            screen.Click("Edit")
            screen.Type("txtScheduleOffset", "75")
            ' Close returns True here although the view stays, and False at the end of each later
            ' block, where the screen is already closed or has nothing unsaved.
            Assert.True(screen.Close("Cancel"))
            Assert.Same(screen.View, screen.Shell.MainWorkspace.Controls(0))
            Assert.True(screen.Close("Yes"))
            Assert.Equal(0, screen.Shell.MainWorkspace.Controls.Count)
            Assert.Null(screen.Shell.RootWorkItem.Services.Get(Of SaveTask)())
            ' The first group the service returns is expected to be the 12/1 group the screen
            ' opened on, so its laptop shows the saved 75.
            Assert.Equal(75, screen.Shell.RootWorkItem.Services.Get(Of ISystemAdminProxyService)().GetSynchAdmin().SyncGroupList(0).LaptopList(0).ScheduleOffset)
            Assert.Empty(screen.Messages)
        End Using
        Using screen As New OpenScreen()
            screen.Click("Edit")
            screen.Type("txtScheduleOffset", "75")
            Assert.True(screen.Close("No"))
            Assert.Equal(0, screen.Shell.MainWorkspace.Controls.Count)
            Assert.False(screen.Close("No"))
        End Using
        Using screen As New OpenScreen()
            Assert.False(screen.Close("Yes"))
            Assert.Equal(0, screen.Shell.MainWorkspace.Controls.Count)
        End Using
    End Sub

End Class
