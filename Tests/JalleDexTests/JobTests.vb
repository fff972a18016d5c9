Imports System.IO

''' <summary>One test a job of frmMain, used as its menus and controls are used.</summary>
Public Class JobTests
    Inherits MainFixture

    <Fact>
    Public Sub Start_ShowsTextsListCountersAndLastRecipient_AndStartsTheTrial()
        ' A new UtilRegistry is put into gRegistry first, so that the last recipient can be stored
        ' under SMSP\Last before frmMain starts and shows it in the recipient box.
        gRegistry = New UtilRegistry
        gRegistry.SetValue("SMSP", "Last", "0791112233")
        ' Status 1 marks an outbox row, so the outbox counter reads 1 and the sent counter reads
        ' 0.
        AddRow("alt", 1, "0790000000", #1/2/2026#)
        frm = StartMain()
        Assert.Equal("CM Pocket SMS", frm.Text)
        Assert.Equal("Jetzt senden", frm.mnuSendNow.Text)
        Assert.Equal("0791112233", frm.txtTo.Text)
        ' With no start date stored, the start writes today's date, encrypted, under SMSP\Std;
        ' decrypting that value must give back today.
        Assert.Equal(Today, CDate(fcnDecrpt(RegValue("Std"))))
        Assert.Equal(Color.Green, frm.pnlNetOneStatus.BackColor)
        Assert.Equal({"0790000000"}, Column(frm.AdvancedList1, "SMSTo"))
        Assert.Equal("1", frm.lblOut.Text)
        Assert.Equal("0", frm.lblSent.Text)
    End Sub

    <Fact>
    Public Sub CharacterCounter_FollowsTheMessage()
        frm = StartMain()
        ' The counter shows the message length in characters, and "Hallo Welt" has ten.
        frm.txtSMS.Text = "Hallo Welt"
        Assert.Equal("10", frm.lblCounter.Text)
    End Sub

    <Fact>
    Public Sub Contacts_ListThoseWithAMobileNumber_AndInsertTheCleanedNumber()
        Dim sFile As String = Path.GetTempFileName()
        ' Each line holds first name, last name, company, mobile and city; the second contact has
        ' no mobile, so it must be left out of the list.
        File.WriteAllLines(sFile, {"Anna;Muster;Firma;+41 (79) 123.45.67;Bern", "Ohne;Handy;;;Basel", "Beat;Beispiel;;079/765 43 21;Thun"})
        ' The contact reader takes its file from this environment variable, and Dispose clears it
        ' after the test.
        Environment.SetEnvironmentVariable("POCKETOUTLOOK_CONTACTS", sFile)
        frm = StartMain()
        Raise(frm.cmdTo, "OnClick", EventArgs.Empty)
        Assert.True(frm.advContact.Visible)
        ' Contacts show as last name then first name, in file order.
        Assert.Equal({"Muster Anna", "Beispiel Beat"}, Column(frm.advContact, 0))
        frm.advContact.ActiveRowIndex = 0
        frm.mnuInsertPhone.PerformClick()
        ' Inserting keeps only the digits of the mobile, so "+41 (79) 123.45.67" becomes
        ' 41791234567, and the contact list hides again.
        Assert.Equal("41791234567", frm.txtTo.Text)
        Assert.False(frm.advContact.Visible)
        ' The list is opened a second time so that its close menu can be checked on its own.
        Raise(frm.cmdTo, "OnClick", EventArgs.Empty)
        frm.mnuCloseContacts.PerformClick()
        Assert.False(frm.advContact.Visible)
    End Sub

    <Fact>
    Public Sub InsertSMS_StoresItInTheOutbox_AndRemembersTheRecipient()
        frm = StartMain()
        ' Inserting empties the message box and stores the recipient under SMSP\Last for the next
        ' start.
        Insert("Hallo", "0791234567")
        Assert.Equal("1", frm.lblOut.Text)
        Assert.Equal({"Hallo"}, Column(frm.AdvancedList1, "SMSText"))
        Assert.Equal("", frm.txtSMS.Text)
        Assert.Equal("0791234567", RegValue("Last"))
    End Sub

    <Fact>
    Public Sub Views_ShowOutboxOrSent_AndSurviveARestart()
        ' Rows with status 1 make up the outbox view, and rows with status 2 make up the sent
        ' view.
        AddRow("raus", 1, "0791", Now)
        AddRow("weg", 2, "0792", Now)
        frm = StartMain()
        frm.mnuShowOutbox.PerformClick()
        Assert.Equal({"raus"}, Column(frm.AdvancedList1, "SMSText"))
        Raise(frm.cmdSentBox, "OnClick", EventArgs.Empty)
        Assert.Equal({"weg"}, Column(frm.AdvancedList1, "SMSText"))
        ' The chosen view is saved when the window closes, so the restart shows the sent view
        ' again.
        frm.Close()
        frm = StartMain()
        Assert.Equal({"weg"}, Column(frm.AdvancedList1, "SMSText"))
        frm.mnuShowAll.PerformClick()
        ' The whole view holds rows of both statuses.
        Assert.Equal(2, frm.AdvancedList1.DataRows.Count)
    End Sub

    <Fact>
    Public Sub Sort_HeaderClicksToggleTheOrder_AndSurviveARestart()
        AddRow("b", 1, "0792", #1/1/2026#)
        AddRow("a", 1, "0791", #1/3/2026#)
        AddRow("c", 1, "0793", #1/2/2026#)
        frm = StartMain()
        ' The point x 30 on the header row hits the date column; the first click sorts ascending,
        ' earliest first, which gives b, c, a.
        ClickAt(frm.AdvancedList1, 30, 5) ' Datum
        Assert.Equal({"b", "c", "a"}, Column(frm.AdvancedList1, "SMSText"))
        ClickAt(frm.AdvancedList1, 30, 5)
        Assert.Equal({"a", "c", "b"}, Column(frm.AdvancedList1, "SMSText"))
        ' The sort column and its direction are saved, so after the restart the order is still
        ' descending by date.
        frm.Close()
        frm = StartMain()
        Assert.Equal({"a", "c", "b"}, Column(frm.AdvancedList1, "SMSText"))
        ' The point x 160 hits the phone column, which starts ascending even though the date
        ' column was descending.
        ClickAt(frm.AdvancedList1, 160, 5) ' Handy
        Assert.Equal({"0791", "0792", "0793"}, Column(frm.AdvancedList1, "SMSTo"))
        ClickAt(frm.AdvancedList1, 160, 5)
        Assert.Equal({"0793", "0792", "0791"}, Column(frm.AdvancedList1, "SMSTo"))
    End Sub

    <Fact>
    Public Sub DeleteOne_RemovesTheSelectedMessage()
        AddRow("eins", 1, "0791", #1/1/2026#)
        AddRow("zwei", 1, "0792", #1/2/2026#)
        frm = StartMain()
        ' The second row is selected, so deleting it leaves only the first.
        frm.AdvancedList1.ActiveRowIndex = 1
        frm.mnuDeleteSMS.PerformClick()
        Assert.Equal({"eins"}, Column(frm.AdvancedList1, "SMSText"))
        Assert.Equal("1", frm.lblOut.Text)
    End Sub

    <Fact>
    Public Sub DeleteAll_AfterYes_EmptiesTheCurrentViewOnly()
        AddRow("raus", 1, "0791", Now)
        AddRow("weg", 2, "0792", Now)
        frm = StartMain()
        frm.mnuShowOutbox.PerformClick()
        ' The inserted message adds a second outbox row beside the stored one, and both must go.
        Insert("neu", "0793")
        ' Only one confirmation is asked; Yes deletes the rows of the outbox view and leaves the
        ' sent row, so the counters read 0 and 1.
        Dim texts = Answering(DialogResult.Yes, Sub() frm.mnuDeleteAll.PerformClick())
        Assert.Equal({Str("msg_DeleteAll")}, texts)
        Assert.Equal(0, frm.AdvancedList1.DataRows.Count)
        Assert.Equal("0", frm.lblOut.Text)
        Assert.Equal("1", frm.lblSent.Text)
    End Sub

    <Fact>
    Public Sub Wiedervorlage_PutsTheSelectedMessageBackIntoTheBoxes()
        AddRow("nochmal", 2, "0795", Now)
        frm = StartMain()
        frm.AdvancedList1.ActiveRowIndex = 0
        frm.mnuSendAgain.PerformClick()
        Assert.Equal("nochmal", frm.txtSMS.Text)
        Assert.Equal("0795", frm.txtTo.Text)
    End Sub

    <Fact>
    Public Sub Options_AreSaved_AndTheMainWindowFollows()
        frm = StartMain()
        Handling("frmOptions", Sub(f)
                                   Dim dv As Resco.Controls.DetailView = CType(f, frmOptions).DetailView1
                                   ' Index 2 of the operator list picks the operator whose name
                                   ' then shows in the panel title.
                                   CType(dv.Items("Operator"), Resco.Controls.ItemComboBox).SelectedIndex = 2
                                   CType(dv.Items("OPUserId"), Resco.Controls.ItemTextBox).Text = "demo"
                                   CType(dv.Items("OPPassword"), Resco.Controls.ItemTextBox).Text = "secret"
                                   CType(dv.Items("Sendsofort"), Resco.Controls.ItemCheckBox).CheckState = 1
                                   ' Autosend is given in minutes, so 5 gives a timer interval of
                                   ' 5 × 60000 = 300000 ms.
                                   CType(dv.Items("Autosend"), Resco.Controls.ItemNumeric).NumericValue = 5
                                   f.Close()
                               End Sub, Sub() frm.mnuOptions.PerformClick())
        ' Closing the dialog saves the options and reloads gSettings, so the main window follows
        ' at once.
        Assert.Equal("Senden über Clickatell", frm.SmartPanel1.TitleText)
        Assert.True(frm.tmrAutosend.Enabled)
        Assert.Equal(300000, frm.tmrAutosend.Interval)
        Assert.Equal("secret", gSettings.sgOPPassword)
        Assert.True(gSettings.sbSendsofort)
        ' Reopening the dialog must show the values just saved for the chosen operator.
        Handling("frmOptions", Sub(f)
                                   Dim dv As Resco.Controls.DetailView = CType(f, frmOptions).DetailView1
                                   Assert.Equal("demo", CType(dv.Items("OPUserId"), Resco.Controls.ItemTextBox).Text)
                                   Assert.NotEqual(0, CType(dv.Items("Sendsofort"), Resco.Controls.ItemCheckBox).CheckState)
                                   f.Close()
                               End Sub, Sub() frm.mnuOptions.PerformClick())
        ' Closing the second dialog without changes saves again and must keep send-at-once
        ' switched on.
        Assert.True(gSettings.sbSendsofort)
    End Sub

    <Fact>
    Public Sub Register_RefusesACodeThatCheckSerialRefuses_AndStoresNothing()
        frm = StartMain()
        Dim texts As List(Of String) = Nothing
        Handling("frmRegister", Sub(f)
                                    ' A three-digit code is one that CheckSerial refuses.
                                    CType(f, frmRegister).txtCode.Text = "123"
                                    ' The refusal box is answered with OK; the dialog stays open,
                                    ' so it is closed here.
                                    texts = Answering(DialogResult.OK, Sub() CType(f, frmRegister).cmdOK.PerformClick())
                                    f.Close()
                                End Sub, Sub() frm.mnuRegister.PerformClick())
        Assert.Equal({Str("msg_RegWrong")}, texts)
        ' A refused code leaves no RegCo value in the registry.
        Assert.Equal("", RegValue("RegCo"))
    End Sub

    <Fact>
    Public Sub About_OpensAndClosesWithOK()
        frm = StartMain()
        frm.mnuAbout.PerformClick()
        ' Single fails the test if no About form is open, or more than one.
        Dim about As frmAbout = Application.OpenForms.OfType(Of frmAbout).Single()
        about.Button1.PerformClick()
        Assert.False(about.Visible)
    End Sub

    <Fact>
    Public Sub Help_ShowsTheHelpPageOfTheLanguage()
        frm = StartMain()
        Dim sShown As String = ""
        Handling("frmHelp", Sub(f)
                                ' The browser's first child control holds the text of the page
                                ' shown.
                                sShown = CType(f, frmHelp).WebBrowser1.Controls(0).Text
                                f.Close()
                            End Sub, Sub() frm.mnuHelp.PerformClick())
        ' The help page is chosen by the current language, so it contains the send menu's text in
        ' that language.
        Assert.Contains("Jetzt senden", sShown)
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheProgram()
        frm = StartMain()
        frm.mnuExit.PerformClick()
        ' DoEvents lets the window process the close before its visibility is checked.
        Application.DoEvents()
        Assert.False(frm.Visible)
    End Sub

    <Fact>
    Public Sub Flags_FollowTheStatus_AndAFlagClickShowsAMessage()
        AddRow("raus", 1, "0791", #1/2/2026#)
        AddRow("weg", 2, "0792", #1/1/2026#)
        frm = StartMain()
        ' The flag column holds each row's status, with the outbox row first here.
        Assert.Equal({"1", "2"}, Column(frm.AdvancedList1, "Flag"))
        ' The point (5, 20) lies in the flag cell of the first data row, below the header, and the
        ' click answers with exactly one message box.
        Dim texts = Answering(DialogResult.OK, Sub() ClickAt(frm.AdvancedList1, 5, 20))
        Assert.Equal({"Flag gedrückt"}, texts)
    End Sub
End Class
