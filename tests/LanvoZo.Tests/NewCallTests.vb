Imports GMap.NET

''' <summary>
''' frmNewCall as the map opens it (site picker, map, Dana Reyes signed on) against the sample data: dwellings 1001 "12
''' Oak St" (the Smiths, warning "Beware of dog"), 1002 "14 Oak St" (Ann Jones, out of town), codes 10-33 Alarm
''' Activation (seven questions, two milestones), 10-52 Medical Assist (map code) and 10-99 Unlock Door, units 1-3 (3 off).
''' </summary>
Public Class NewCallTests
    Inherits WindowTests

    ''' <summary>
    ''' ID of the 10-33 Alarm Activation code. The tests compare it with LabelCallCode.Tag after
    ''' picking and with CodeID in the saved call row.
    ''' </summary>
    Private Const Alarm As String = "c0000000-0000-0000-0000-000000000002"
    ''' <summary>
    ''' Owner of every new call form these tests show. EditCall also reaches Recent Cases through
    ''' its ButtonShowCalls.
    ''' </summary>
    Private ReadOnly Map As frmStatusMap

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test starts the app, shows the map and
    ''' signs on in this order before its body runs.
    ''' </summary>
    Public Sub New()
        TestApp.Start()
        Map = TestApp.ShowMap()
        TestApp.SignOn()
    End Sub

    ''' <summary>Types texts into the window's text boxes in order and OKs it.</summary>
    Private Shared Sub Answer(ByVal box As Form, ByVal ParamArray texts As String())
        ' Collects text boxes depth-first in Controls order, so texts(0) goes to the first box
        ' met. A MaskedTextBox is not a TextBox and is skipped. Passing more texts than there are
        ' boxes throws ArgumentOutOfRangeException, and fewer leave the rest unchanged.
        Dim boxes As New List(Of TextBox)
        ' The lambda calls itself through the variable it is being assigned to. This works because
        ' walk is set before it is first invoked.
        Dim walk As Action(Of Control) = Sub(c)
                                             If TypeOf c Is TextBox Then boxes.Add(CType(c, TextBox))
                                             For Each child As Control In c.Controls
                                                 walk(child)
                                             Next
                                         End Sub
        walk(box)
        For i As Integer = 0 To texts.Length - 1
            boxes(i).Text = texts(i)
        Next
        ' Setting DialogResult on a form shown with ShowDialog closes it with that result.
        box.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' The False, 0, Nothing arguments open a blank call, as opposed to the info-layer overload
    ''' that InfoLayerCallOpensOnTheClickedPointWithTheMarkersCode uses. TestApp.Pump runs before
    ''' the form is handed back.
    ''' </summary>
    Private Function NewCall() As frmNewCall
        Dim form As New frmNewCall
        form.Show(Map, False, 0, Nothing)
        TestApp.Pump()
        Return form
    End Function

    ''' <summary>
    ''' ButtonSelect takes whatever ListDwellingResults holds after the search. A text with no match
    ''' (see the "zzz" case below) sets no destination.
    ''' </summary>
    Private Shared Sub SearchAndSelect(ByVal search As Form, ByVal text As String)
        CType(search, frmDwellingSearch).TextDwellingSearch.Text = text
        CType(search, frmDwellingSearch).ButtonDwellingSearch.PerformClick()
        CType(search, frmDwellingSearch).ButtonSelect.PerformClick()
    End Sub

    ''' <summary>Finds the code with the picker's own search (Enter in its search box) and selects it.</summary>
    Private Shared Sub PickCode(ByVal picker As Form, ByVal code As String)
        ' Looked up by name with searchAllChildren True, so no cast to the picker type is needed.
        ' Indexing (0) throws if no control of that name exists.
        Dim search As Control = picker.Controls.Find("TextBoxSearch", True)(0)
        search.Text = code
        Key(search, Keys.Enter)
        CType(picker.Controls.Find("ButtonSelect", True)(0), Button).PerformClick()
    End Sub

    ''' <summary>F-key search of the dwelling, then its code, as a dispatcher picks them.</summary>
    Private Sub PickDwelling(ByVal form As frmNewCall, ByVal fKey As Keys, ByVal text As String, ByVal code As String)
        ' The steps follow the order the dialogs appear: the dwelling search first, then the code
        ' picker that selecting a dwelling brings up. fKey sets the search mode; in the tests F1
        ' "smi" finds by occupant name, F2 "14" by address and F4 "A-14" by another field.
        Answering(Sub() Key(form, fKey), steps:={Sub(f) SearchAndSelect(f, text), Sub(f) PickCode(f, code)})
    End Sub

    Private Shared Function Questions(ByVal form As frmNewCall) As Control()
        ' Each question is a panel whose first child is its input. For 10-33 the inputs are, in
        ' order, a text box, a combo box, a NumericUpDown, a MaskedTextBox, a CheckedListBox and
        ' two buttons; the tests index them 0 to 6 on that basis.
        Return form.FlowLayoutPanelQuestions.Controls.Cast(Of Control).Select(Function(p) p.Controls(0)).ToArray
    End Function

    Private Shared Function Milestone(ByVal form As frmNewCall, ByVal index As Integer) As Control
        ' Each milestone is a panel. The tests use its Controls(0) as the DateTimePicker, (1) as
        ' the stamp button, (2) as the stage name label and (3) as the label saying who stamped it
        ' and where.
        Return form.FlowLayoutPanelMilestones.Controls(index)
    End Function

    ''' <summary>Each available item as "name|initials|distance".</summary>
    Private Shared Function Units(ByVal form As frmNewCall) As String()
        ' An off-duty unit shows empty initials and distance, as in "Unit 3||".
        Return form.DataRepeaterAvailableOfficers.Controls.Cast(Of Control).Select(Function(i) i.Controls("LabelOfficerName").Text & "|" & i.Controls("LabelOfficerInitials").Text & "|" & i.Controls("LabelDistance").Text).ToArray
    End Function

    Private Shared Function Assigned(ByVal form As frmNewCall) As String()
        ' Label7 holds the assigned unit's or person's name. An edited call shows the officer's
        ' name here, not the unit's.
        Return form.DataRepeaterAssignedOfficers.Controls.Cast(Of Control).Select(Function(i) i.Controls("Label7").Text).ToArray
    End Function

    Private Shared Sub ClickUnit(ByVal form As frmNewCall, ByVal index As Integer)
        ' Calls the label's protected OnClick instead of sending a mouse click. Clicking an
        ' available item moves it to the assigned list.
        Raise(form.DataRepeaterAvailableOfficers.Controls(index).Controls("LabelOfficerName"), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Opens the call from Recent Cases as the dispatcher does, by double-clicking its row.</summary>
    Private Function EditCall(ByVal id As Integer) As frmNewCall
        ' Single throws unless exactly one row carries the ID. It likewise throws unless exactly
        ' one frmRecentCalls and one frmNewCall are open afterwards, which is why callers close or
        ' dispose those forms first.
        Map.ButtonShowCalls.PerformClick()
        TestApp.Pump()
        Dim grid As DataGridView = Application.OpenForms.OfType(Of frmRecentCalls).Single.dgvRecentCalls
        Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.DataBoundItem("ID")) = id)
        ' Making the row current first gives the grid the same state a real double-click would
        ' leave before the handler runs.
        grid.CurrentCell = row.Cells(1)
        Raise(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, row.Index))
        TestApp.Pump()
        Return Application.OpenForms.OfType(Of frmNewCall).Single
    End Function

    ''' <summary>
    ''' F3 with empty text leaves the list empty, and F3 "%7" also finds nothing. F3 "B", F4 "A-14"
    ''' and F5 "corner" each find one dwelling, and F2 "1 oa" finds both. F1 "smi" lists the
    ''' occupant with the address. A miss lists "No Results Found".
    ''' </summary>
    <Fact>
    Public Sub DwellingSearchFindsByEachModeAndOnlyBeepsAtEmptyText()
        Dim form As frmNewCall = NewCall()
        Dim found As New List(Of String)
        Answering(Sub() Key(form, Keys.F3), steps:={
              Sub(f)
                  Dim search As frmDwellingSearch = CType(f, frmDwellingSearch)
                  For Each query In {(Keys.F3, ""), (Keys.F3, "%7"), (Keys.F3, "B"), (Keys.F1, "smi"), (Keys.F2, "1 oa"), (Keys.F4, "A-14"), (Keys.F5, "corner"), (Keys.F4, "zzz")}
                      Key(search, query.Item1)
                      search.TextDwellingSearch.Text = query.Item2
                      search.ButtonDwellingSearch.PerformClick()
                      found.Add(String.Join("|", search.ListDwellingResults.Items.Cast(Of Object).Select(Function(i) search.ListDwellingResults.GetItemText(i))))
                  Next
                  ' Selecting while only "No Results Found" is listed must not set a destination.
                  ' Escape then closes the search, as the asserts after Answering check.
                  search.ButtonSelect.PerformClick()
                  Key(search, Keys.Escape)
              End Sub})
        Assert.Equal({"", "", "14 Oak St (B)", "Smith, John (12 Oak St (7))", "12 Oak St (7)|14 Oak St (B)", "14 Oak St (B)", "12 Oak St (7)", "No Results Found"}, found)
        Assert.Equal("No Destination Set", form.DestinationLabel.Text)
        Assert.Empty(Application.OpenForms.OfType(Of frmDwellingSearch))
    End Sub

    ''' <summary>
    ''' In the picker, F2 searches by description ("unl" finds 10-99) and F1 by code ("10-3" finds
    ''' 10-33). Enter in the list takes the selection and closes the picker, so ButtonSelect is only
    ''' clicked if it is still open.
    ''' </summary>
    <Fact>
    Public Sub SelectedDwellingFillsTheCallThenItsPickerFindsCodesByDescriptionOrCodeAndEnterInItsListTakesIt()
        Dim form As frmNewCall = NewCall()
        Dim picked As New List(Of String)
        Answering(Sub() Key(form, Keys.F1), steps:={
              Sub(f) SearchAndSelect(f, "smi"),
              Sub(f)
                  Dim picker As frmCodePicker = CType(f, frmCodePicker)
                  For Each query In {(Keys.F2, "unl"), (Keys.F1, "10-3")}
                      Key(picker, query.Item1)
                      picker.TextBoxSearch.Text = query.Item2
                      Key(picker.TextBoxSearch, Keys.Enter)
                      picked.Add(picker.ListBoxCodes.GetItemText(picker.ListBoxCodes.SelectedItem))
                  Next
                  Key(picker.ListBoxCodes, Keys.Enter)
                  picked.Add("open: " & picker.Visible)
                  If picker.Visible Then picker.ButtonSelect.PerformClick()
              End Sub})
        Assert.Equal({"10-99 - Unlock Door", "10-33 - Alarm Activation", "open: False"}, picked)
        Assert.Equal({"12 Oak St", "1001"}, {form.DestinationLabel.Text, form.DestinationLabel.Tag.ToString})
        ' The occupants come first. "Front Desk" and "Security Office" follow, and they are also
        ' present when no dwelling is set (see the map-point test). The warning is shown
        ' upper-cased.
        Assert.Equal({"Smith, John", "Smith, Mary", "Front Desk", "Security Office"}, form.TextCaller.Items.Cast(Of String))
        Assert.Equal("Smith, John", form.TextCaller.Text)
        Assert.Equal({"Occupants:", "John Smith / 555-0101"}, form.ListBoxProfile.Items.Cast(Of String).Take(2))
        Assert.Equal("BEWARE OF DOG", form.TextBoxWarning.Text)
        Assert.Equal({"Alarm Activation", Alarm}, {form.LabelCallCode.Text, form.LabelCallCode.Tag.ToString})
        Assert.Empty(Application.OpenForms.OfType(Of frmDwellingSearch))
    End Sub

    ''' <summary>
    ''' Cancel in the first picker is expected to return to the still-open search. The second
    ''' ButtonSelect click then brings up another picker, which the third step answers with
    ''' ButtonLetOfficerDecide. DispatchAllowNoCaseTypes is set before the form opens.
    ''' </summary>
    <Fact>
    Public Sub CodePickerCancelKeepsTheSearchOpenAndLetOfficerDecideSetsNoCode()
        TestApp.INI("DispatchAllowNoCaseTypes") = "True"
        Dim form As frmNewCall = NewCall()
        Answering(Sub() Key(form, Keys.F1), steps:={
              Sub(f)
                  SearchAndSelect(f, "smi")
                  CType(f, frmDwellingSearch).ButtonSelect.PerformClick()
              End Sub,
              Sub(f) CType(f, frmCodePicker).ButtonCancel.PerformClick(),
              Sub(f) CType(f, frmCodePicker).ButtonLetOfficerDecide.PerformClick()})
        Assert.Equal({"TO BE DETERMINED", "88888888-8888-8888-8888-888888888888"}, {form.LabelCallCode.Text, form.LabelCallCode.Tag.ToString})
        Assert.Equal({"Front Desk", "Security Office"}, form.TextCaller.Items.Cast(Of String))
        Assert.Empty(Application.OpenForms.OfType(Of frmDwellingSearch))
    End Sub

    <Fact>
    Public Sub QuestionnaireHasAControlPerQuestionTypeAndSaveWantsTheRequiredOnes()
        Dim form As frmNewCall = NewCall()
        ' Loads the 10-33 questionnaire without a dwelling, so the last check the save reaches is
        ' the dwelling one.
        form.refreshinfo(New Guid(Alarm), Nothing)
        Dim inputs As Control() = Questions(form)
        Assert.Equal({GetType(TextBox), GetType(ComboBox), GetType(NumericUpDown), GetType(MaskedTextBox), GetType(CheckedListBox), GetType(Button), GetType(Button)}, inputs.Select(Function(c) c.GetType))
        Assert.Equal({"Yes", "No", "N/A"}, CType(inputs(1), ComboBox).Items.Cast(Of String))
        Assert.Equal({0D, 10D}, {CType(inputs(2), NumericUpDown).Minimum, CType(inputs(2), NumericUpDown).Maximum})
        Assert.Equal("(999) 000-0000", CType(inputs(3), MaskedTextBox).Mask)
        Assert.Equal({"Front", "Rear", "Garage", "Yard"}, CType(inputs(4), CheckedListBox).Items.Cast(Of String))
        Assert.Equal({"Enter Contact Details", "Enter Vehicle Details"}, {inputs(5).Text, inputs(6).Text})
        Assert.Equal({"Arrived On Scene", "Cleared"}, form.FlowLayoutPanelMilestones.Controls.Cast(Of Control).Select(Function(m) m.Controls(2).Text))

        ' Each save shows a single message for the first unmet rule. The order is the required
        ' milestone, then the required questions in their order, then the dwelling; the lines
        ' below satisfy them one at a time.
        Dim save As Action = AddressOf form.ButtonSave.PerformClick
        Assert.Equal({"Milestone Event:   Arrived On Scene Is REQUIRED before saving Call"}, Answering(save))
        ' Stamping a milestone shows its DateTimePicker, disables the stamp button and fills the
        ' label with the dispatcher and site.
        CType(Milestone(form, 0).Controls(1), Button).PerformClick()
        Assert.Equal({True, False}, {Milestone(form, 0).Controls(0).Visible, Milestone(form, 0).Controls(1).Enabled})
        Assert.Equal("Dana Reyes / Sample Village", Milestone(form, 0).Controls(3).Text)
        Assert.Equal({"Question Alarm zone Is REQUIRED before saving Call"}, Answering(save))
        inputs(0).Text = "Zone 4"
        Assert.Equal({"Question Alarm company notified? Is REQUIRED before saving Call"}, Answering(save))
        CType(inputs(1), ComboBox).SelectedIndex = 0
        Assert.Equal({"You need to select a dwelling/unit"}, Answering(save))
    End Sub

    <Fact>
    Public Sub SavedCallKeepsItsAnswersAndStampAndEditReadsThemBack()
        Dim form As frmNewCall = NewCall()
        PickDwelling(form, Keys.F1, "smi", "10-33")
        Dim inputs As Control() = Questions(form)
        inputs(0).Text = "Zone 4"
        CType(inputs(1), ComboBox).SelectedIndex = 0
        CType(inputs(2), NumericUpDown).Value = 2
        CType(inputs(4), CheckedListBox).SetItemChecked(0, True)
        CType(inputs(4), CheckedListBox).SetItemChecked(2, True)
        ' The contact dialog's three text boxes are stored on the button's AccessibleDescription
        ' joined by "~". The vehicle dialog, closed without OK, leaves its AccessibleDescription
        ' empty.
        Answering(AddressOf CType(inputs(5), Button).PerformClick, steps:={Sub(f) Answer(f, "Tom Key", "555-0199", "Neighbor")})
        Answering(AddressOf CType(inputs(6), Button).PerformClick, steps:={Sub(f) f.Close()})
        Assert.Equal({"Tom Key~555-0199~Neighbor", ""}, {inputs(5).AccessibleDescription, inputs(6).AccessibleDescription})
        CType(Milestone(form, 0).Controls(1), Button).PerformClick()
        ' The expected saved milestone is the stage, the stamp time taken from the picker's Tag,
        ' and the author's ID. The shown value is kept to compare with the edit form later.
        Dim stamp As String = "Arrived On Scene|" & CDate(Milestone(form, 0).Controls(0).Tag).ToString("yyyy-MM-dd HH:mm:ss") & "|" & Dana
        Dim shown As String = CType(Milestone(form, 0).Controls(0), DateTimePicker).Value.ToString("yyyy-MM-dd HH:mm:ss")
        ClickUnit(form, 1)
        form.TextNotes.Text = "Panel beeping"
        ' The new call becomes ID 3, after the two sample calls that EditCall(1) and EditCall(2)
        ' open. A successful save shows no message and disposes the form, which lets EditCall's
        ' Single find only the edit form.
        Assert.Empty(Answering(AddressOf form.ButtonSave.PerformClick))
        Assert.True(form.IsDisposed)

        Const answers As String = "SELECT group_concat(ResponseText, '|') FROM Logs_InspectionsFromDispatches_Details WHERE InspectionID IN (SELECT ID FROM Logs_InspectionsFromDispatches WHERE LinkID = 3)"
        Const milestones As String = "SELECT group_concat(StageName || '|' || AuthoredDate || '|' || AuthorID) FROM Logs_ProgressFromDispatches WHERE CallLogID = 3"
        Assert.Equal("Smith, John|Panel beeping|" & Alarm & "|1001|0f000000-0000-0000-0000-000000000002", TestApp.Scalar("SELECT Caller || '|' || Notes || '|' || CodeID || '|' || DwellingID || '|' || Assigned1 FROM Sites_Dispatch_Calls WHERE ID = 3"))
        ' The unanswered phone and vehicle answers add nothing to the joined row, so they are
        ' either not stored or stored as NULL, which group_concat skips. Checked items are saved
        ' as "Front, Garage".
        Assert.Equal("Zone 4|Yes|2|Front, Garage|Tom Key~555-0199~Neighbor", TestApp.Scalar(answers))
        Assert.Equal(stamp, TestApp.Scalar(milestones))

        Dim edit As frmNewCall = EditCall(3)
        inputs = Questions(edit)
        Assert.Equal({"Zone 4", "Yes", "2", "Tom Key~555-0199~Neighbor"}, {inputs(0).Text, inputs(1).Text, CType(inputs(2), NumericUpDown).Value.ToString, inputs(5).AccessibleDescription})
        Assert.Equal({"Front", "Garage"}, CType(inputs(4), CheckedListBox).CheckedItems.Cast(Of String))
        ' On reading back, the author label shows the name with "/Dispatch" instead of the site
        ' text shown at stamping, and the stamp button stays disabled.
        Assert.Equal({"False", "Dana Reyes/Dispatch", shown}, {Milestone(edit, 0).Controls(1).Enabled.ToString, Milestone(edit, 0).Controls(3).Text, CType(Milestone(edit, 0).Controls(0), DateTimePicker).Value.ToString("yyyy-MM-dd HH:mm:ss")})
        Assert.Equal({"Pat Nguyen"}, Assigned(edit))
        edit.TextNotes.Text = "Panel reset"
        Assert.Empty(Answering(AddressOf edit.ButtonSave.PerformClick))
        Assert.True(edit.IsDisposed)
        Assert.Equal("Panel reset", TestApp.Scalar("SELECT Notes FROM Sites_Dispatch_Calls WHERE ID = 3"))
        ' Saving the edit must neither duplicate nor drop the answers and the milestone, so both
        ' queries give the same strings as before.
        Assert.Equal("Zone 4|Yes|2|Front, Garage|Tom Key~555-0199~Neighbor", TestApp.Scalar(answers))
        Assert.Equal(stamp, TestApp.Scalar(milestones))
    End Sub

    <Fact>
    Public Sub EditShowsANumberSavedOutsideItsQuestionsBoundsAndSaysWhyAnAnswerCannotShow()
        ' Call 2 is set open, and an answer of 12 is added for its third question, whose
        ' NumericUpDown allows 0 to 10. The edit form is expected to show 10 and no message.
        TestApp.Sql("UPDATE Sites_Dispatch_Calls SET CallClosed = 0 WHERE ID = 2")
        TestApp.Sql("INSERT INTO Logs_InspectionsFromDispatches_Details (InspectionID, QuestionID, QuestionDescription, ResponseType, ResponseText) VALUES (1, 'a2000000-0000-0000-0000-000000000003', 'Officers on scene', 8, '12')")
        Dim edit As frmNewCall = Nothing
        Assert.Empty(Answering(Sub() edit = EditCall(2)))
        Assert.Equal(10D, CType(Questions(edit)(2), NumericUpDown).Value)
        Assert.Equal({"Arrived On Scene", "Cleared"}, edit.FlowLayoutPanelMilestones.Controls.Cast(Of Control).Select(Function(m) m.Controls(2).Text))
        Key(edit, Keys.Escape)
        ' Closing Recent Cases lets the next EditCall find exactly one frmRecentCalls.
        Application.OpenForms.OfType(Of frmRecentCalls).Single.Close()

        ' With the first question's saved answer set to NULL, reopening call 2 is expected to show
        ' the conversion message.
        TestApp.Sql("UPDATE Logs_InspectionsFromDispatches_Details SET ResponseText = NULL WHERE QuestionID = 'a2000000-0000-0000-0000-000000000001'")
        Assert.Equal({"Conversion from type 'DBNull' to type 'String' is not valid."}, Answering(Sub() EditCall(2)))
    End Sub

    <Fact>
    Public Sub SaveSaysWhyItCannotAfterSignOffAndTakesCaseNumbersSetInLowerCase()
        Dim form As frmNewCall = NewCall()
        PickDwelling(form, Keys.F1, "smi", "10-99")
        ' With LastDispatcherID emptied, the save is expected to stop with the Guid parsing
        ' message. Signing on again lets the same form save.
        TestApp.INI("LastDispatcherID") = ""
        Assert.Equal({"Unrecognized Guid format."}, Answering(AddressOf form.ButtonSave.PerformClick))
        TestApp.SignOn()
        ' The lower-case "true" is expected to switch case numbering on, and the saved call gets
        ' case number 0.
        TestApp.INI("EnableCaseNumbers") = "true"
        Assert.Empty(Answering(AddressOf form.ButtonSave.PerformClick))
        Assert.Equal("0", TestApp.Scalar("SELECT CaseNumber FROM Sites_Dispatch_Calls WHERE ID = 3"))
    End Sub

    <Fact>
    Public Sub OfficersAreAssignedByClickCtrlDigitOrAllAndRemoved()
        Dim form As frmNewCall = NewCall()
        Assert.Equal({"Unit 1|LC|156.4ft", "Unit 2|PN|555.7ft", "Unit 3||"}, Units(form))
        ' Unit 3 is off, shown dim gray, and is never assigned below.
        Assert.Equal(Color.DimGray, form.DataRepeaterAvailableOfficers.Controls(2).BackColor)
        ClickUnit(form, 1)
        ' Ctrl+1 takes the first available item. After Unit 2 was clicked away that is Unit 1, and
        ' the assigned list keeps the order of assignment.
        Key(form, Keys.Control Or Keys.D1)
        Assert.Equal({"Unit 2", "Unit 1"}, Assigned(form))
        Assert.Equal({"Unit 3||"}, Units(form))

        ' Removing the first assignment, Unit 2, puts it back ahead of Unit 3 in the available
        ' list.
        CType(form.DataRepeaterAssignedOfficers.Controls(0).Controls("ButtonRemoveAssignment"), Button).PerformClick()
        Assert.Equal({"Unit 1"}, Assigned(form))
        Assert.Equal({"Unit 2|PN|555.7ft", "Unit 3||"}, Units(form))

        ' F7 lists people instead of units and disables ButtonAllAvailable. F6 returns to the
        ' units, where only Unit 2 is expected, and F8 assigns all that remain available.
        Key(form, Keys.F7)
        Assert.False(form.ButtonAllAvailable.Enabled)
        Assert.Equal({"Dana Reyes", "Kim Walsh", "Pat Nguyen", "Sam Ortiz"}, Units(form).Select(Function(u) u.Split("|"c)(0)))
        ClickUnit(form, 1)
        Key(form, Keys.F6)
        Assert.Equal({"Unit 2|PN|555.7ft"}, Units(form))
        Key(form, Keys.F8)
        Assert.Equal({"Unit 1", "Kim Walsh", "Unit 2"}, Assigned(form))
        Assert.Empty(Units(form))
    End Sub

    <Fact>
    Public Sub PickNearestTakesTheClosestUnitOnlyWhileNobodyIsAssigned()
        Dim form As frmNewCall = NewCall()
        ' Button8 and F9 are both expected to pick the nearest unit. Without a destination,
        ' Button8 only explains why it cannot.
        Assert.Equal({"Destination must be selected in order to use this function!"}, Answering(AddressOf form.Button8.PerformClick))
        PickDwelling(form, Keys.F2, "14", "10-99")
        Key(form, Keys.F9)
        Assert.Equal({"Unit 1"}, Assigned(form))
        ' Distances are recomputed for the chosen destination: Unit 2 goes from 555.7ft before any
        ' destination to 625.7ft for 14 Oak St.
        Assert.Equal({"Unit 2|PN|625.7ft", "Unit 3||"}, Units(form))
        Assert.Equal({"Assigned officers must not already be set in order to use this function!"}, Answering(AddressOf form.Button8.PerformClick))
    End Sub

    ''' <summary>
    ''' After F7 the list holds people. F9 is expected to choose a person, not a unit name, passing
    ''' over people without a unit.
    ''' </summary>
    <Fact>
    Public Sub PickNearestAmongEveryonePassesOverThoseWithoutAUnit()
        Dim form As frmNewCall = NewCall()
        PickDwelling(form, Keys.F2, "14", "10-99")
        Key(form, Keys.F7)
        Key(form, Keys.F9)
        Assert.Equal({"Lee Carter"}, Assigned(form))
    End Sub

    <Fact>
    Public Sub PointOnMapTakesThePickersPlaceAndAMappedCode()
        TestApp.INI("DispatchAllowNoCaseTypes") = "True"
        Dim form As frmNewCall = NewCall()
        ' Cancelling the coordinate picker leaves the destination unset.
        Answering(Sub() Key(form, Keys.F5), steps:={Sub(f) CType(f, dialogCoordinatePicker).ButtonCancel.PerformClick()})
        Assert.Equal("No Destination Set", form.DestinationLabel.Text)

        Dim seen As New List(Of String)
        Answering(Sub() Key(form, Keys.F5), steps:={
              Sub(f)
                  Dim picker As dialogCoordinatePicker = CType(f, dialogCoordinatePicker)
                  seen.AddRange(picker.ListBox1.Items.Cast(Of Object).Select(Function(i) picker.ListBox1.GetItemText(i)))
                  ' Double-clicking the second marker and then setting the location puts the
                  ' marker's description into the notes. It also stores the marker's point as a
                  ' PointLatLng in the destination label's Tag.
                  picker.ListBox1.SelectedIndex = 1
                  Raise(picker.ListBox1, "OnDoubleClick", EventArgs.Empty)
                  picker.ButtonSetLocation.PerformClick()
              End Sub})
        Assert.Equal({"Kiddie Pool", "North Pool"}, seen)
        Assert.Equal({"Mapped Location", "North Pool"}, {form.DestinationLabel.Text, form.TextNotes.Text})
        Assert.Equal(New PointLatLng(40.0025, -75.0025), form.DestinationLabel.Tag)

        seen.Clear()
        ' F10 opens a picker listing only the mapped codes, here just 10-52.
        ' ButtonLetOfficerDecide is visible because DispatchAllowNoCaseTypes was set.
        Answering(Sub() Key(form, Keys.F10), steps:={
              Sub(f)
                  Dim picker As frmCodePickerForMapped = CType(f, frmCodePickerForMapped)
                  seen.AddRange(picker.ListBoxCodes.Items.Cast(Of Object).Select(Function(i) picker.ListBoxCodes.GetItemText(i)))
                  seen.Add(picker.ButtonLetOfficerDecide.Visible.ToString)
                  picker.TextBoxSearch.Text = "10-5"
                  Key(picker.TextBoxSearch, Keys.Enter)
                  Key(picker.ListBoxCodes, Keys.Enter)
              End Sub})
        Assert.Equal({"10-52 - Medical Assist", "True"}, seen)
        Assert.Equal("Medical Assist", form.LabelCallCode.Text)
        Assert.Equal({"Front Desk", "Security Office"}, form.TextCaller.Items.Cast(Of String))

        ClickUnit(form, 0)
        ' From the marker's point, Unit 2's distance becomes 419.2ft.
        Assert.Equal({"Unit 2|PN|419.2ft", "Unit 3||"}, Units(form))
        CType(Milestone(form, 0).Controls(1), Button).PerformClick()
        Assert.Empty(Answering(AddressOf form.ButtonSave.PerformClick))
        ' A mapped call saves the code in CallTypeID, the coordinates, and NULL for DwellingID,
        ' which IFNULL turns into an empty field.
        Assert.Equal("22222222-2222-2222-2222-222222222222|40.0025|-75.0025||North Pool", TestApp.Scalar("SELECT CallTypeID || '|' || Latitude || '|' || Longitude || '|' || IFNULL(DwellingID, '') || '|' || Notes FROM Sites_Dispatch_Calls WHERE ID = 3"))
    End Sub

    <Fact>
    Public Sub InfoLayerCallOpensOnTheClickedPointWithTheMarkersCode()
        Dim pool As DataRow = frmStatusMap.cachedOutdoorMarkers.Rows.Cast(Of DataRow).Single(Function(r) r("Description").ToString = "North Pool")
        Dim form As New frmNewCall
        ' The info-layer overload takes the marker row and the clicked point. The call gets the
        ' marker's code, and it saves the clicked point (40.0026, -75.0024), not the marker's own
        ' (40.0025, -75.0025).
        form.Show(Map, pool, New PointLatLng(40.0026, -75.0024))
        TestApp.Pump()
        Assert.True(form.InfoLayerMode)
        Assert.Equal({"Mapped Location", "Medical Assist"}, {form.DestinationLabel.Text, form.LabelCallCode.Text})
        CType(Milestone(form, 0).Controls(1), Button).PerformClick()
        Assert.Empty(Answering(AddressOf form.ButtonSave.PerformClick))
        Assert.Equal("e2000000-0000-0000-0000-000000000001|40.0026|-75.0024|" & Now.Year, TestApp.Scalar("SELECT InfoLayerID || '|' || Latitude || '|' || Longitude || '|' || substr(CreationTime, 1, 4) FROM Sites_Dispatch_Calls WHERE ID = 3"))
    End Sub

    <Fact>
    Public Sub NewCallClosesWithoutCallCodes()
        ' Clearing the cached codes makes the new call show its message and dispose itself.
        frmStatusMap.cachedCodes = Nothing
        Dim form As New frmNewCall
        Assert.Equal({"No available call codes to dispatch!"}, Answering(Sub() form.Show(Map, False, 0, Nothing)))
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub NewAndInfoLayerCallsSayWhyTheyCannotOpenWithoutTheUsers()
        ' With the cached users cleared, both the new-call and the info-layer overloads are
        ' expected to show the same message.
        frmStatusMap.cachedUsers = Nothing
        Const noUsers As String = "Object reference not set to an instance of an object"
        Dim form As New frmNewCall
        Assert.Equal({noUsers}, Answering(Sub() form.Show(Map, False, 0, Nothing)))
        Dim pool As DataRow = frmStatusMap.cachedOutdoorMarkers.Rows.Cast(Of DataRow).Single(Function(r) r("Description").ToString = "North Pool")
        Dim infoLayer As New frmNewCall
        Assert.Equal({noUsers}, Answering(Sub() infoLayer.Show(Map, pool, New PointLatLng(40.0026, -75.0024))))
    End Sub

    <Fact>
    Public Sub ChangedDwellingProfileCallerFloatAboveAndEscape()
        ' The occupant (OP) row of dwelling 1001 is changed in the cache before the form opens, so
        ' the profile built from it includes the added text.
        Dim op As DataRow = frmStatusMap.cachedDwellings.Rows.Cast(Of DataRow).Single(Function(r) r("ID").ToString = "1001" AndAlso r("InformationType").ToString = "OP")
        op("Info1") = "Smith Residence^LB^" & op("Info1").ToString
        Dim form As frmNewCall = NewCall()
        PickDwelling(form, Keys.F4, "A-14", "10-99")
        ' Double-clicking the destination reopens the search. Picking 1001 replaces dwelling 1002
        ' but keeps the code chosen before, since no picker step is given.
        Answering(Sub() Raise(form.DestinationLabel, "OnDoubleClick", EventArgs.Empty), steps:={Sub(f) SearchAndSelect(f, "smi")})
        Assert.Equal({"12 Oak St", "1001", "Unlock Door"}, {form.DestinationLabel.Text, form.DestinationLabel.Tag.ToString, form.LabelCallCode.Text})
        Assert.Empty(Application.OpenForms.OfType(Of frmDwellingSearch))

        For Each line In {1, 2}
            form.ListBoxProfile.SelectedIndex = line
            Raise(form.ListBoxProfile, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
        Next
        Assert.Equal("John Smith", form.TextCaller.Text)

        ' Unchecking CheckBox1 drops TopMost and saves NewCallAlwaysOnTop as "False".
        form.CheckBox1.Checked = False
        Assert.False(form.TopMost)
        Assert.Equal("False", TestApp.Saved("NewCallAlwaysOnTop"))
        Key(form, Keys.Escape)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ProximityMapAndAccountHistoryOpenAroundTheDestination()
        Dim form As frmNewCall = NewCall()
        Assert.Equal({"You must select a destination first!"}, Answering(AddressOf form.ButtonProximity.PerformClick))
        Dim seen As New List(Of String)
        Dim note As Action(Of Form) = Sub(f)
                                          seen.Add(f.Text)
                                          f.Close()
                                      End Sub
        ' Account History opened from the search comes before the code picker. The note step
        ' closes it and records its title, and the form's own Account History button gives the
        ' same title.
        Answering(Sub() Key(form, Keys.F1), steps:={
              Sub(f)
                  CType(f, frmDwellingSearch).TextDwellingSearch.Text = "smi"
                  CType(f, frmDwellingSearch).ButtonDwellingSearch.PerformClick()
                  CType(f, frmDwellingSearch).ButtonAccountHistory.PerformClick()
                  CType(f, frmDwellingSearch).ButtonSelect.PerformClick()
              End Sub, note, Sub(f) PickCode(f, "10-99")})
        Answering(AddressOf form.ButtonAccountHistory.PerformClick, steps:={note})
        Answering(Sub() Key(form, Keys.F11), steps:={
              Sub(f)
                  Dim proximity As frmProximity = CType(f, frmProximity)
                  ' The proximity map is expected to center near the destination, with a "top"
                  ' overlay of one marker and a "devices" overlay of two.
                  seen.Add(proximity.GMapControl1.Position.Lat & "," & proximity.GMapControl1.Position.Lng)
                  seen.Add(String.Join("|", proximity.GMapControl1.Overlays.Select(Function(o) o.Id & o.Markers.Count)))
                  Key(proximity, Keys.Escape)
              End Sub})
        Assert.Equal({"OfficerPulse - Account History", "OfficerPulse - Account History", "40.0012,-75.0021", "top1|devices2"}, seen)
    End Sub

    <Fact>
    Public Sub CloseAsksForCommentsAndCancelLeavesTheCaseOpen()
        Dim edit As frmNewCall = EditCall(1)
        Const closed As String = "SELECT CallClosed || '|' || IFNULL(ClosingComments, '') || '|' || IFNULL(ClosingUserID, '') FROM Sites_Dispatch_Calls WHERE ID = 1"
        ' The confirmation is answered Yes, but cancelling the comments dialog must leave the call
        ' open with no comments or closing user, and the form undisposed.
        Assert.Equal({"Are you sure you want to mark this case as CLOSED?"}, Answering(AddressOf edit.ButtonCloseCase.PerformClick, DialogResult.Yes, steps:={Sub(f) f.DialogResult = DialogResult.Cancel}))
        Assert.Equal("0||", TestApp.Scalar(closed))
        Assert.False(edit.IsDisposed)

        ' With comments entered, the call is closed with them and with the signed-on dispatcher as
        ' ClosingUserID, and the form disposes.
        Assert.Equal({"Are you sure you want to mark this case as CLOSED?", "This case has been marked as CLOSED"}, Answering(AddressOf edit.ButtonCloseCase.PerformClick, DialogResult.Yes, steps:={Sub(f) Answer(f, "Door relocked")}))
        Assert.Equal("1|Door relocked|" & Dana, TestApp.Scalar(closed))
        Assert.True(edit.IsDisposed)
    End Sub

    <Fact>
    Public Sub DeleteNeedsTheApproveRightWhereRightsAreCheckedThenAsks()
        ' The dispatcher is switched before the call opens, and WriteSetting runs after it has
        ' opened, so the rights check happens when Delete is clicked. Switching back to the
        ' constructor's dispatcher lets the same form delete the call.
        TestApp.INI("LastDispatcherID") = Sam
        Dim edit As frmNewCall = EditCall(1)
        SharedFunctions.WriteSetting("140", "C")
        Assert.Equal({"Access Denied. You must have approve/delete rights."}, Answering(AddressOf edit.ButtonDeleteCase.PerformClick, DialogResult.Yes))
        Assert.Equal(1L, TestApp.Scalar("SELECT COUNT(*) FROM Sites_Dispatch_Calls WHERE ID = 1"))

        TestApp.INI("LastDispatcherID") = Dana
        Assert.Equal({"Are you sure you want To DELETE this Case?", "This case has been deleted"}, Answering(AddressOf edit.ButtonDeleteCase.PerformClick, DialogResult.Yes))
        Assert.Equal(0L, TestApp.Scalar("SELECT COUNT(*) FROM Sites_Dispatch_Calls WHERE ID = 1"))
        Assert.True(edit.IsDisposed)
    End Sub

End Class
