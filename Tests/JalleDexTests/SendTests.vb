Imports System.IO

''' <summary>
''' Sending, credits and autosend, through the SMS gateway stand-in (stubs/gateway, reached by
''' http_proxy, delivered messages logged to GATEWAY_LOG; accounts in stubs/gateway/accounts.json).
''' </summary>
Public Class SendTests
    Inherits MainFixture

    ''' <summary>
    ''' This is the path of the file where delivered messages are logged, read from the environment.
    ''' </summary>
    Private ReadOnly sLog As String = Environment.GetEnvironmentVariable("GATEWAY_LOG")

    ''' <summary>Chooses an operator and its account, as the options dialog saves them.</summary>
    Private Sub UseOperator(ByVal iOperator As Integer, ByVal sUser As String, ByVal sPassword As String, Optional ByVal sCode As String = "4711")
        ' Values for each operator carry its index as a key suffix, so only the chosen operator's
        ' account is set.
        SetOption("Operator", CStr(iOperator))
        ' The operator's display name is taken by the same index from the four names.
        SetOption("OperatorText", {"CMSendSMS", "ASPSMS", "Clickatell", "ZenneTix"}(iOperator))
        SetOption("OPUserId" & iOperator, sUser)
        SetOption("OPPassword" & iOperator, sPassword)
        SetOption("OPCode" & iOperator, sCode)
        SetOption("Origin" & iOperator, "Pocket SMS")
    End Sub

    Private Function Logged() As String
        ' The log file may not exist before the first delivery, and that counts as nothing logged.
        Return If(File.Exists(sLog), File.ReadAllText(sLog), "")
    End Function

    Private Function Credits() As Integer
        frm.mnuShowCredits.PerformClick()
        ' The status line holds the credits label followed by the number, so removing the label
        ' leaves only the number for CInt.
        Return CInt(frm.lblStatus.Text.Replace(Str("lit_Credits"), ""))
    End Function

    <Fact>
    Public Sub SendNow_SendsTheOutbox_AndMovesItToSent()
        UseOperator(1, "demo", "secret")
        ' A fresh tag for each run lets the test count only its own messages in a log that earlier
        ' runs also fill.
        Dim sTag As String = Guid.NewGuid().ToString("N")
        AddRow("eins " & sTag, 1, "0791111111", Now)
        AddRow("zwei " & sTag, 1, "0792222222", Now)
        frm = StartMain()
        ' The user taps Send Now once more while the batch runs.
        Dim tmrAgain As New Timer With {.Interval = 1}
        ' The timer fires once while the first batch is still running and taps Send Now again.
        AddHandler tmrAgain.Tick, Sub()
                                      tmrAgain.Dispose()
                                      frm.mnuSendNow.PerformClick()
                                  End Sub
        tmrAgain.Start()
        Dim texts = Answering(DialogResult.OK, Sub() frm.mnuSendNow.PerformClick())
        ' A successful send shows no message box.
        Assert.Empty(texts)
        ' Splitting on the tag gives one piece more than it has occurrences, so 2 means each
        ' message was delivered exactly once despite the second tap.
        Assert.Equal(2, Logged().Split({sTag}, StringSplitOptions.None).Length - 1)
        Assert.Equal("0", frm.lblOut.Text)
        Assert.Equal("2", frm.lblSent.Text)
        Assert.Contains("""to"": ""0791111111"", ""text"": ""eins " & sTag, Logged())
        Assert.Contains("""to"": ""0792222222"", ""text"": ""zwei " & sTag, Logged())
        ' After sending, the status line shows the remaining credits.
        Assert.StartsWith(Str("lit_Credits"), frm.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub Credits_ShowInTheStatusLine_AndFallWithEachMessage()
        UseOperator(2, "demo", "secret")
        AddRow("eins", 1, "0791111111", Now)
        frm = StartMain()
        Dim iBefore As Integer = Credits()
        frm.mnuSendNow.PerformClick()
        ' Sending one message lowers the credits by exactly one.
        Assert.Equal(iBefore - 1, Credits())
    End Sub

    <Fact>
    Public Sub Autosend_SendsTheOutboxOnItsTimer()
        UseOperator(1, "demo", "secret")
        SetOption("Autosend", "2")
        AddRow("auto", 1, "0791111111", Now)
        frm = StartMain()
        Assert.True(frm.tmrAutosend.Enabled)
        ' An Autosend of two minutes gives 2 × 60000 = 120000 ms.
        Assert.Equal(120000, frm.tmrAutosend.Interval)
        ' OnTick is raised directly, so the test does not wait out the interval.
        Raise(frm.tmrAutosend, "OnTick", EventArgs.Empty)
        Assert.Equal("1", frm.lblSent.Text)
    End Sub

    <Theory>
    <InlineData(0, "demo", "CMSendSMS")>
    <InlineData(1, "demo", "ASPSMS")>
    <InlineData(2, "demo", "Clickatell")>
    <InlineData(3, "0170123456", "ZenneTix")>
    Public Sub EachOperator_DeliversTheMessage(ByVal iOperator As Integer, ByVal sUser As String, ByVal sName As String)
        ' Operator 3 takes a phone number as its user id.
        UseOperator(iOperator, sUser, "secret")
        Dim sText As String = sName & " " & Guid.NewGuid().ToString("N")
        AddRow(sText, 1, "0791111111", Now)
        frm = StartMain()
        ' The panel title names the chosen operator after the send literal.
        Assert.Equal(Str("lit_SendOver") & " " & sName, frm.SmartPanel1.TitleText)
        frm.mnuSendNow.PerformClick()
        Assert.Equal("1", frm.lblSent.Text)
        Assert.Contains(sText, Logged())
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub ARefusedPassword_LeavesTheMessageInTheOutbox(ByVal iOperator As Integer)
        ' A refused password must not move the message into the sent box.
        UseOperator(iOperator, "demo", "falsch")
        AddRow("bleibt", 1, "0791111111", Now)
        frm = StartMain()
        frm.mnuSendNow.PerformClick()
        Assert.Equal("1", frm.lblOut.Text)
        Assert.Equal("0", frm.lblSent.Text)
    End Sub

    <Fact>
    Public Sub SendAtOnce_SendsAsTheMessageIsInserted()
        UseOperator(2, "demo", "secret")
        ' With send-at-once set, inserting a message sends it straight away and leaves the outbox
        ' empty.
        SetOption("Sendsofort", "1")
        frm = StartMain()
        Insert("sofort", "0791111111")
        Assert.Equal("0", frm.lblOut.Text)
        Assert.Equal("1", frm.lblSent.Text)
    End Sub

    <Fact>
    Public Sub WithoutOperatorOrPassword_SendNowGivesAMessage()
        ' An empty password is caught before any sending and brings up a message, while the row
        ' stays in the outbox.
        UseOperator(1, "demo", "")
        AddRow("bleibt", 1, "0791111111", Now)
        frm = StartMain()
        Dim texts = Answering(DialogResult.OK, Sub() frm.mnuSendNow.PerformClick())
        Assert.Equal({Str("msg_PasswordUserId")}, texts)
        Assert.Equal("1", frm.lblOut.Text)
    End Sub
End Class
