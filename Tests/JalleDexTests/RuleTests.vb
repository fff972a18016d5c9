''' <summary>The rules and error paths that the jobs rest on.</summary>
Public Class RuleTests
    Inherits MainFixture

    ''' <summary>
    ''' Each row leaves one of the two boxes empty, and either gap on its own must block the insert.
    ''' </summary>
    <Theory>
    <InlineData("", "0791234567")>
    <InlineData("Hallo", "")>
    Public Sub InsertSMS_WithoutTextOrRecipient_GivesAMessageAndStoresNothing(ByVal sText As String, ByVal sTo As String)
        frm = StartMain()
        Dim texts = Answering(DialogResult.OK, Sub() Insert(sText, sTo))
        ' One message box is shown, and the outbox counter stays at 0 because nothing was stored.
        Assert.Equal({Str("msg_NoSMS")}, texts)
        Assert.Equal("0", frm.lblOut.Text)
    End Sub

    ''' <summary>
    ''' With Yes both boxes are emptied; with No both rows stay, outbox row before sent row.
    ''' </summary>
    <Theory>
    <InlineData(DialogResult.Yes, "", "")>
    <InlineData(DialogResult.No, "raus", "weg")>
    Public Sub DeleteAll_InTheWholeView_DeletesOutboxAndSent_OnlyAfterYes(ByVal answer As DialogResult, ByVal sOutLeft As String, ByVal sSentLeft As String)
        AddRow("raus", 1, "0791", #1/2/2026#)
        AddRow("weg", 2, "0792", #1/1/2026#)
        frm = StartMain()
        frm.mnuShowAll.PerformClick()
        Answering(answer, Sub() frm.mnuDeleteAll.PerformClick())
        frm.mnuShowAll.PerformClick()
        ' Empty expected texts are dropped, so the Yes row expects an empty column.
        Assert.Equal(New String() {sOutLeft, sSentLeft}.Where(Function(s) s <> "").ToArray(), Column(frm.AdvancedList1, "SMSText"))
    End Sub

    <Fact>
    Public Sub Sort_AnotherHeaderStartsAscending()
        AddRow("b", 1, "0792", #1/1/2026#)
        AddRow("a", 1, "0791", #1/3/2026#)
        frm = StartMain()
        ' Two clicks on the phone column leave it descending, which gives 0792 then 0791.
        ClickAt(frm.AdvancedList1, 160, 5)
        ClickAt(frm.AdvancedList1, 160, 5)
        Assert.Equal({"0792", "0791"}, Column(frm.AdvancedList1, "SMSTo"))
        ' A click on another column starts ascending again, so the date order puts b, the earlier
        ' row, first.
        ClickAt(frm.AdvancedList1, 30, 5)
        Assert.Equal({"b", "a"}, Column(frm.AdvancedList1, "SMSText"))
    End Sub

    <Fact>
    Public Sub Trial_CountsDownFromTheStoredStartDate()
        gRegistry = New UtilRegistry
        ' A start date three days back leaves 7 days of the trial.
        gRegistry.SetValue("SMSP", "Std", fcnEncrypt(CStr(Today.AddDays(-3))))
        frm = StartMain()
        Assert.Equal(7, gSettings.giDaysremaining)
    End Sub

    <Fact>
    Public Sub Trial_AnUnreadableStartDateIsRewrittenTwoDaysShort()
        gRegistry = New UtilRegistry
        ' A value that does not decrypt to a date is replaced by a start date eight days after
        ' today, as its decrypted value shows.
        gRegistry.SetValue("SMSP", "Std", "kaputt")
        frm = StartMain()
        Assert.Equal(Today.AddDays(8), CDate(fcnDecrpt(RegValue("Std"))))
    End Sub

    <Fact>
    Public Sub Trial_WhenOver_SaysSoAtStart_AndBlocksSending()
        gRegistry = New UtilRegistry
        ' A start date eleven days back lies past the end of the trial.
        gRegistry.SetValue("SMSP", "Std", fcnEncrypt(CStr(Today.AddDays(-11))))
        AddRow("raus", 1, "0791", Now)
        ' The user reads the message for two seconds, longer than the splash's moment.
        Dim texts = Answering(DialogResult.OK, Sub() frm = StartMain(), 2000)
        ' The window is still shown after the trial message is answered, even though the splash
        ' closed in the meantime.
        Assert.True(frm.Visible)
        ' Sending is refused with the same message, so both texts match and the outbox keeps its
        ' row.
        texts.AddRange(Answering(DialogResult.OK, Sub() frm.mnuSendNow.PerformClick()))
        Assert.Equal({Str("msg_Demo"), Str("msg_Demo")}, texts)
        Assert.Equal("1", frm.lblOut.Text)
    End Sub

    <Fact>
    Public Sub Settings_SavedByANewInstance_KeepThoseStoredBefore()
        ' The first value is saved through a separate CSettings instance, the way the options
        ' dialog saves it.
        SetOption("Autosend", "5")
        Dim s As New CSettings(False)
        ' A fresh instance that has not loaded yet saves here, and it must not drop the Autosend
        ' value already in the file.
        s.SaveSetting("CMSMSIni", "Settings", "Wait", "200")
        s.LoadGlobalSettings()
        Assert.Equal(5, s.siAutosend)
        Assert.Equal(200, s.siWait)
    End Sub

    <Fact>
    Public Sub PhoneAndSeptetConversions_TakeOddAndEmptyInput()
        ' Digits are swapped in pairs and an odd length is padded with F, so 12 becomes 21 and the
        ' last 1 becomes F1.
        Assert.Equal("2143658709F1", FormatPhone("12345678901"))
        ' Both conversions return an empty string for empty input.
        Assert.Equal("", septetsToOctets("") & OctetsToSeptets(""))
    End Sub

    <Fact>
    Public Sub Contacts_NoneWithAMobileNumber_GivesAMessage()
        frm = StartMain()
        ' No contacts file is set, so no contact has a mobile number and a message shows instead
        ' of the list.
        Dim texts = Answering(DialogResult.OK, Sub() Raise(frm.cmdTo, "OnClick", EventArgs.Empty))
        Assert.Equal({Str("msg_NoOutlookNumbers")}, texts)
        Assert.False(frm.advContact.Visible)
    End Sub

    <Fact>
    Public Sub Options_ChangingTheOperatorShowsItsOwnValues()
        ' User names are stored per operator, with the operator index appended to the key.
        SetOption("OPUserId1", "aspuser")
        SetOption("OPUserId2", "clickuser")
        frm = StartMain()
        Dim users As New List(Of String)
        Handling("frmOptions", Sub(f)
                                   Dim dv As Resco.Controls.DetailView = CType(f, frmOptions).DetailView1
                                   Dim user = CType(dv.Items("OPUserId"), Resco.Controls.ItemTextBox)
                                   ' The dialog opens on operator 1, so its user shows first.
                                   users.Add(user.Text)
                                   ' The item combo box is driven through its inner ComboBox,
                                   ' found by an operator name among its items, so that each
                                   ' selection raises ItemChanged the way a user's choice does.
                                   Dim combo As ComboBox = dv.Controls.OfType(Of ComboBox).First(Function(c) c.Items.Contains("Clickatell"))
                                   combo.SelectedIndex = 2
                                   users.Add(user.Text)
                                   combo.SelectedIndex = 1
                                   users.Add(user.Text)
                                   f.Close()
                               End Sub, Sub() frm.mnuOptions.PerformClick())
        Assert.Equal({"aspuser", "clickuser", "aspuser"}, users)
    End Sub
End Class
