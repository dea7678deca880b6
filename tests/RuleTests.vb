Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.SystemWide.SynchAdmin
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities

''' <summary>The rules that the jobs rest on.</summary>
Public Class RuleTests

    ''' <summary>A new group whose fields all pass, so only the checked rule speaks.</summary>
    Private Shared Function ValidNewGroup(ByVal screen As OpenScreen) As cSyncGroup
        ' The computer name and the four IDs are set to their lowest passing values; the next test
        ' shows that 499 and 249 are rejected.
        Dim group As cSyncGroup = screen.Presenter.CreateNewPlaceholderSyncGroup()
        group.cSynchClinicList(0).NDTComputerNm = "NDT"
        With group.cLaptopList(0).cLaptopInitializationList(0)
            .FFFamilyID = 500 : .FFMemberID = 500 : .FINr = 500 : .FFErrorID = 250
        End With
        Return group
    End Function

    <Fact()>
    Public Sub ANewGroupMustClaimAnExistingFreeLocation()
        Using screen As New OpenScreen()
            Dim group As cSyncGroup = ValidNewGroup(screen)
            ' Each Validate call replaces the error list, since every assertion sees only that
            ' call's message. An agency of 0 means no agency, 12/1 is taken by a laptop, 15/2 is
            ' not a synch location, and 15 with no clinic passes.
            Assert.False(screen.Presenter.Validate(True, False, 0, Nothing, group))
            Assert.Equal({"9001: Local Agency is required."}, screen.Messages)
            Assert.False(group.ValidGroup)
            Assert.False(screen.Presenter.Validate(True, False, 12, 1, group))
            Assert.Equal({"9066: Local Agency/Clinic is already claimed by a laptop."}, screen.Messages)
            Assert.False(screen.Presenter.Validate(True, False, 15, 2, group))
            Assert.Equal({"9065: Local Agency/Clinic is not set up as a synch location."}, screen.Messages)
            Assert.True(screen.Presenter.Validate(True, False, 15, Nothing, group))
            Assert.True(group.ValidGroup)
            ' A successful validation of a claimed location resets Disconnected to False and
            ' leaves the error list empty.
            group.Disconnected = True
            Assert.True(screen.Presenter.Validate(True, False, 12, 2, group))
            Assert.False(group.Disconnected)
            Assert.Empty(screen.Messages)
        End Using
    End Sub

    <Fact()>
    Public Sub AllocatedIDsNeedTheirLowerLimitsAndDisconnectedGroupsNoComputer()
        Using screen As New OpenScreen()
            Dim group As cSyncGroup = ValidNewGroup(screen)
            With group.cLaptopList(0).cLaptopInitializationList(0)
                ' Every out-of-range field gets its own message, in field order. Zero and -1 count
                ' as missing (9001), while 499 and 249 fall just under their limits (9007).
                .FFFamilyID = 0 : .FFMemberID = 499 : .FINr = -1 : .FFErrorID = 249
            End With
            Assert.False(screen.Presenter.Validate(False, True, 12, 2, group))
            Assert.Equal({"9001: Family ID is required.", "9007: Member ID must be greater than 499.", "9001: FI Number is required.",
                          "9007: Error Number must be greater than 249."}, screen.Messages)
            With group.cLaptopList(0).cLaptopInitializationList(0)
                .FFFamilyID = 500 : .FFMemberID = 500 : .FINr = 500 : .FFErrorID = 250
            End With
            ' A blank name made only of spaces counts as missing, but it is accepted while the
            ' group is Disconnected.
            group.cSynchClinicList(0).NDTComputerNm = " "
            group.Disconnected = True
            Assert.True(screen.Presenter.Validate(False, True, 12, 2, group))
            group.Disconnected = False
            Assert.False(screen.Presenter.Validate(False, True, 12, 2, group))
            Assert.Equal({"9001: Computer Name is required."}, screen.Messages)
        End Using
    End Sub

    <Fact()>
    Public Sub AClaimKeepsTheSynchClinicEntryOfItsLocation()
        Using screen As New OpenScreen()
            Dim before As Date = Date.UtcNow
            ' The saved entry keeps its existing ID and its original inserting staff ID, but takes
            ' the new computer name. Its ModifyDt must fall between before and now, both read in
            ' UTC.
            Dim entry As SynchClinic = JobTests.ClaimAndSave(screen, 12, 2).SynchClinicList.Single()
            Assert.Equal(New Guid("5c000000-0000-0000-0000-000000001202"), entry.ID)
            Assert.Equal("NDT-NEW", entry.NDTComputerNm)
            Assert.Equal(New Guid("e0000000-0000-0000-0000-000000000002"), entry.InsertStfpID)
            Assert.InRange(entry.ModifyDt, before, Date.UtcNow)
            ' After the save, the navigator shows the claimed location as "agency id name/clinic
            ' id name".
            Assert.Equal("12 Riverside County/2 Oak Grove", screen.Navigator.cboNavigator.Text)
        End Using
    End Sub

    <Fact()>
    Public Sub ActiveUnsetLocationsLeaveOutClaimedDisconnectedAndInactiveOnes()
        Using screen As New OpenScreen()
            ' Each offered agency is flattened to "agency:clinic ids" so that the whole offer can
            ' be compared in one assertion; the lambda is re-run after each change.
            Dim offered = Function() screen.Presenter.GetActiveUnsetLAClinic().Select(Function(agency) agency.FFLocalAgencyID & ":" &
                                     String.Join(",", agency.cClinicListList.Select(Function(clinic) clinic.FFClinicID))).ToArray()
            Assert.Equal({"12:0,2", "15:0,2", "0:0"}, offered())
            ' A group on 12/2 removes clinic 2 from agency 12. A later group on 12/0 drops agency
            ' 12 altogether, once none of its clinics are left.
            screen.Presenter.Data.FilteredList.Add(New cSyncGroup With {.FFLocalAgencyID = 12, .FFClinicID = 2})
            Assert.Equal({"12:0", "15:0,2", "0:0"}, offered())
            screen.Presenter.Data.FilteredList.Add(New cSyncGroup With {.FFLocalAgencyID = 12, .FFClinicID = 0})
            Assert.Equal({"15:0,2", "0:0"}, offered())
        End Using
    End Sub

    ''' <summary>
    ''' This stub counts its reads and always returns a pair of 1 and 2.5.
    ''' </summary>
    Private Class SystemParameters
        Implements ISystemParameterService
        Public Reads As Integer

        Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements ISystemParameterService.GetSystemParameter
            Reads += 1
            Return New cSystemParameter With {.PairMin = 1D, .PairMax = 2.5D}
        End Function
    End Class

    <Fact()>
    Public Sub DownloadWindowSpanIsTheParameterPairInMinutesReadOnce()
        Using shell As SynchAdminHost.Shell = SynchAdminHost.Shell.Start()
            Dim parameters As New SystemParameters()
            ' The stub is registered before BuildNew, so the presenter is built with it.
            shell.RootWorkItem.Services.Add(Of ISystemParameterService)(parameters)
            Dim presenter As SynchAdminPresenter = shell.RootWorkItem.BuildNew(Of SynchAdminPresenter)()
            ' 90 equals (2.5 − 1) × 60.
            Assert.Equal(90, presenter.DownloadWindowSpan)
            Assert.Equal(90, presenter.DownloadWindowSpan)
            ' The second read leaves Reads at 1, so the span is computed once and kept.
            Assert.Equal(1, parameters.Reads)
        End Using
    End Sub

    <Fact()>
    Public Sub SynchClinicTranslatorStampsChangesInUtcAndShowsLocalTimes()
        Using shell As SynchAdminHost.Shell = SynchAdminHost.Shell.Start()
            Dim translator As IEntityTranslatorService = shell.RootWorkItem.Services.Get(Of IEntityTranslatorService)()
            Dim signedIn As New Guid("e0000000-0000-0000-0000-000000000001")
            Dim loaded As New SynchClinic With {.InsertStfpID = New Guid("e0000000-0000-0000-0000-000000000002"), .InsertDt = New Date(2024, 3, 15, 2, 0, 0, DateTimeKind.Utc),
                                                .ModifyStfpID = New Guid("e0000000-0000-0000-0000-000000000003"), .ModifyDt = New Date(2024, 3, 15, 2, 0, 0, DateTimeKind.Utc)}
            ' The staff ID resolves to a user name. ModifiedDate shows the UTC date, while the
            ' local values expect the host to be four hours behind UTC at that instant: 02:00 UTC
            ' on the 15th becomes 22:00 on the 14th.
            Dim clinic As cSynchClinic = translator.Translate(Of cSynchClinic)(loaded)
            Assert.Equal("Sam Ortiz", clinic.ModifiedUserName)
            Assert.Equal("03/15/2024", clinic.ModifiedDate)
            Assert.Equal(New Date(2024, 3, 14, 22, 0, 0), clinic.LocalModifiedDt)
            Assert.Equal("03/14/2024", clinic.LocalModifiedDate)

            ' An untouched clinic translates back with its original staff IDs and ModifyDt.
            Dim unchanged As SynchClinic = translator.Translate(Of SynchClinic)(clinic)
            Assert.Equal({loaded.InsertStfpID, loaded.ModifyStfpID}, {unchanged.InsertStfpID, unchanged.ModifyStfpID})
            Assert.Equal(loaded.ModifyDt, unchanged.ModifyDt)
            clinic.NDTComputerNm = "NDT-NEW"
            ' After a change, only the modifier is restamped, with the signed-in ID and a fresh
            ' UTC time; the insert fields keep their loaded values.
            Dim changed As SynchClinic = translator.Translate(Of SynchClinic)(clinic)
            Assert.True(changed.isChanged)
            Assert.Equal({loaded.InsertStfpID, signedIn}, {changed.InsertStfpID, changed.ModifyStfpID})
            Assert.Equal(loaded.InsertDt, changed.InsertDt)
            Assert.Equal(DateTimeKind.Utc, changed.ModifyDt.Kind)
            Assert.True(Date.UtcNow.Subtract(changed.ModifyDt) < TimeSpan.FromMinutes(1))
            ' A new entity gets the signed-in ID as both inserter and modifier, and a UTC insert
            ' date.
            Dim inserted As SynchClinic = translator.Translate(Of SynchClinic)(New cSynchClinic With {.isNew = True})
            Assert.Equal({signedIn, signedIn}, {inserted.InsertStfpID, inserted.ModifyStfpID})
            Assert.Equal(DateTimeKind.Utc, inserted.InsertDt.Kind)
        End Using
    End Sub

End Class
