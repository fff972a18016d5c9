' Main form of a Windows CE SMS queue. Messages typed here are stored in a local SQL Server CE
' table with SMSStatus 1 (outbox) or 2 (sent), shown in a Resco AdvancedList, and sent in batches
' through one of four operator routines in CSMS. Load reads registration and trial state from the
' registry, opens the shared connection connDB and sets up the list query; every later query,
' update and delete runs over that one connection. Sending starts from the menu, the autosend
' timer or right after insertion, and each of those paths checks the trial first. A network
' connection event only recolours the status panel and refreshes the credit display.
Imports System.Resources
Imports System.Threading
Imports InTheHand.PocketOutlook
Imports ColorButtonControl
Imports System.Runtime.InteropServices

Imports Microsoft.WindowsCE.Forms
Imports Resco.Controls


Public Class frmMain
    <DllImport("coredll", EntryPoint:="ExtractIconEx")> _
    Private Shared Function ExtractIconEx(ByVal lpszFile As String, ByVal nIconIndex As Integer, ByVal hiconLarge As Integer, ByRef hIcon As IntPtr, ByVal nIcons As Integer) As IntPtr
    End Function

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Code Module Main "

    ' The main entry point for the application.
    Shared Sub Main()
        ' Runs the message loop until Application.Exit in mnuExit_Click ends it.
        Application.Run(New frmMain)
    End Sub

#End Region

    ''' <summary>
    ''' One connection shared by the list control, the counters and every command below. It is
    ''' opened in Load and closed in Closing, and the count functions close and reopen it before
    ''' each query.
    ''' </summary>
    Private connDB As New SqlServerCe.SqlCeConnection
    Private strFile As String
    Private strConn As String
    ''' <summary>
    ''' Set only while SendSMSBatch is reading the outbox. Because that loop calls DoEvents, timer
    ''' ticks and menu clicks can reach SendSMSBatch again before it returns.
    ''' </summary>
    Private bSendBatchActive As Boolean = False
    Private iHeight As Integer ' Höhe des AdvancedList-Controls...
    Private outApp As OutlookApplication
    Private oic As OutlookItemCollection
    Private myMutex As System.Threading.Mutex

#Region "Network Business"


    ''' <summary>
    ''' net raises NetworkConnected. inv and UICallback carry that event on to UpdateUI.
    ''' </summary>
    Private net As Atomic.CF.Network
    Private inv As Atomic.CF.Utils.Invoker
    Private UICallback As Atomic.CF.Utils.UIUpdate

#End Region

    Private Sub txtSMS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSMS.TextChanged
        ' Shows the number of characters typed so far, not a count of SMS parts.
        lblCounter.Text = CType(txtSMS.TextLength, String)
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frm As frmSplash = New frmSplash
        Dim sReg As String = ""
        Dim sStd As String = ""
        Dim sLast As String = ""
        ' The registry helper and the settings must exist before anything else, because the
        ' resource manager, culture and trial counter used below all come from gSettings.
        gRegistry = New UtilRegistry
        gSettings = New CSettings(False)
        gSettings.LoadGlobalSettings()
        SetLiteraleFromRessource()
        gRegistry.GetValue("SMSP", "RegCo", sReg)
        gSettings.sgRegCode = fcnDecrpt(sReg)
        ' A serial that passes CheckSerial marks the copy as registered and skips the trial
        ' bookkeeping.
        If CheckSerial(gSettings.sgRegCode) Then
            gSettings.sbRegistered = True
        Else
            Try
                gRegistry.GetValue("SMSP", "Std", sStd)
                ' On first run no start date is stored yet, so today's date is saved encrypted and
                ' the day counter stays untouched.
                If sStd.Length = 0 Then
                    gRegistry.SetValue("SMSP", "Std", fcnEncrypt(CStr(Today)))
                Else
                    gSettings.sgStartDate = fcnDecrpt(sStd)
                    Dim start As Date = Today
                    Dim ende As Date = CDate(gSettings.sgStartDate)
                    Dim zeit As TimeSpan = start.Subtract(ende)
                    ' The counter falls by the days since the stored start. With 30 days remaining
                    ' and a start 12 days back, it becomes 18; once it drops below 1, CheckDemo
                    ' blocks sending.
                    gSettings.giDaysremaining = gSettings.giDaysremaining - zeit.Days
                    If gSettings.giDaysremaining < 1 Then
                        MsgBox(gSettings.resMan.GetString("msg_Demo", gSettings.selectedCulture))
                    End If
                End If
            Catch ex As Exception
                ' If the stored date cannot be decrypted or parsed, a fresh start date is written
                ' that lies giDaysremaining - 2 days ahead. With 30 remaining, that is 28 days
                ' after today.
                gRegistry.SetValue("SMSP", "Std", fcnEncrypt(CStr(Today.AddDays(gSettings.giDaysremaining - 2))))
            End Try
        End If
        ' The contact picker starts hidden at a fixed spot over the form, and cmdTo_Click shows
        ' it.
        advContact.Visible = False
        advContact.Left = 4
        advContact.Top = 56
        advContact.Width = 234
        advContact.Height = 78
        ' The splash is modal, so the network and database setup below waits until it closes.
        frm.ShowDialog()
        Dim mod1 As System.Reflection.Module
        Dim iconPtr As IntPtr
        mod1 = System.Reflection.Assembly.GetExecutingAssembly().GetModules()(0)
        ' Takes the first icon of the running module's file and passes its handle to the Network
        ' object created next.
        ExtractIconEx(mod1.FullyQualifiedName, 0, 0, iconPtr, 1)

        inv = New Atomic.CF.Utils.Invoker(Me)
        UICallback = New Atomic.CF.Utils.UIUpdate(AddressOf UpdateUI)
        ' NetworkConnected is hooked after construction, so the panel colour is set once here from
        ' the current state rather than from an event.
        net = New Atomic.CF.Network(True, 5, False, "", iconPtr)
        AddHandler net.NetworkConnected, AddressOf Me.ConnectedEvent

        pnlNetOneStatus.Visible = True
        If Atomic.CF.Network.Connected Then
            pnlNetOneStatus.BackColor = Color.Green
        Else
            pnlNetOneStatus.BackColor = Color.Red
        End If
        ' The database file sits in the application folder, and the list control runs its query
        ' over connDB.
        strFile = gSettings.sgAppPath & "\CMSMS.SDF"
        strConn = "Data Source=" & strFile
        With connDB
            .ConnectionString = strConn
            .Open()
        End With
        Dim command As New SqlServerCe.SqlCeCommand(gSettings.sgSMSSelect, connDB)
        AdvancedList1.DbConnector.Command = command
        ' An empty name matches neither header, so the stored sort order stays and the list is
        ' just loaded.
        CheckSort("")
        InitMainFormFromSettings()
        ' The counters are read after the list is loaded; each count resets connDB.
        lblSent.Text = CType(GetSentCount(), String)
        lblOut.Text = CType(GetOutCount(), String)
        ' Restores the recipient saved by InsertSMS, so the last number is prefilled.
        gRegistry.GetValue("SMSP", "Last", sLast)
        txtTo.Text = sLast
        txtTo.Focus()
    End Sub

    Private Sub SetLiteraleFromRessource()
        ' Every caption comes from the resource manager in the selected culture, so
        ' LoadGlobalSettings must run first.
        mnuFile.Text = gSettings.resMan.GetString("mnu_File", gSettings.selectedCulture)
        mnuExit.Text = gSettings.resMan.GetString("mnu_Exit", gSettings.selectedCulture)
        mnuInsertSMS.Text = gSettings.resMan.GetString("mnu_InsertSMS", gSettings.selectedCulture)
        mnuSendNow.Text = gSettings.resMan.GetString("mnu_SendNow", gSettings.selectedCulture)
        mnuShowAll.Text = gSettings.resMan.GetString("mnu_ShowAll", gSettings.selectedCulture)
        mnuShowOutbox.Text = gSettings.resMan.GetString("mnu_ShowOutbox", gSettings.selectedCulture)
        mnuShowSent.Text = gSettings.resMan.GetString("mnu_ShowSent", gSettings.selectedCulture)
        mnuDeleteSMS.Text = gSettings.resMan.GetString("mnu_DeleteSMS", gSettings.selectedCulture)
        mnuDeleteAll.Text = gSettings.resMan.GetString("mnu_DeleteAll", gSettings.selectedCulture)
        mnuOptions.Text = gSettings.resMan.GetString("mnu_Options", gSettings.selectedCulture)
        mnuInfo.Text = gSettings.resMan.GetString("mnu_Info", gSettings.selectedCulture)
        mnuAbout.Text = gSettings.resMan.GetString("mnu_InfoDetail", gSettings.selectedCulture)
        mnuRegister.Text = gSettings.resMan.GetString("mnu_Register", gSettings.selectedCulture)
        mnuInsertPhone.Text = gSettings.resMan.GetString("mnu_InsertPhone", gSettings.selectedCulture)
        mnuCloseContacts.Text = gSettings.resMan.GetString("mnu_Close", gSettings.selectedCulture)
        lblOutCaption.Text = gSettings.resMan.GetString("lit_Outbox", gSettings.selectedCulture)
        lblSentCaption.Text = gSettings.resMan.GetString("lit_Sentbox", gSettings.selectedCulture)
        cmdSMS.Text = gSettings.resMan.GetString("mnu_SMS", gSettings.selectedCulture)

        mnuSendAgain.Text = gSettings.resMan.GetString("mnu_SendAgain", gSettings.selectedCulture)
        ' The list's context menu reuses the same resource keys as the main menu items.
        mnuListShowAll.Text = gSettings.resMan.GetString("mnu_ShowAll", gSettings.selectedCulture)
        mnuListShowOutbox.Text = gSettings.resMan.GetString("mnu_ShowOutbox", gSettings.selectedCulture)
        mnuListShowSent.Text = gSettings.resMan.GetString("mnu_ShowSent", gSettings.selectedCulture)
        mnuListDeleteSMS.Text = gSettings.resMan.GetString("mnu_DeleteSMS", gSettings.selectedCulture)

        mnuShowCredits.Text = gSettings.resMan.GetString("mnu_ShowCredits", gSettings.selectedCulture)
        mnuHelp.Text = gSettings.resMan.GetString("mnu_Hilfe", gSettings.selectedCulture)

        Me.Text = gSettings.resMan.GetString("lit_AppTitle", gSettings.selectedCulture)
        ' Fills the constant header cells of the list's first template with the localized date and
        ' phone labels.
        AdvancedList1.Templates(0).CellTemplates(0).CellSource.ConstantData = gSettings.resMan.GetString("lit_Date", gSettings.selectedCulture)
        AdvancedList1.Templates(0).CellTemplates(1).CellSource.ConstantData = gSettings.resMan.GetString("lit_Handy", gSettings.selectedCulture)
    End Sub

#Region "Network Business"
    Private Sub ConnectedEvent(ByVal sender As Object, ByVal e As Atomic.CF.NetworkEventArgs)
        ' Passes the address and reason through the invoker built on this form, so the UI change
        ' runs in UpdateUI rather than here.
        inv.Invoke(UICallback, New Object() {e.IPAddress, e.EventReason})
    End Sub

    Private Sub UpdateUI(ByVal args() As Object)

        ' Reads the static Connected state instead of the passed arguments. Reconnecting turns the
        ' panel green and queries the operator's credits.
        If Atomic.CF.Network.Connected Then
            pnlNetOneStatus.BackColor = Color.Green
            doShowCredits()
        Else
            pnlNetOneStatus.BackColor = Color.Red
        End If

    End Sub
#End Region

    Private Sub InitMainFormFromSettings()
        ' Autosend is in minutes. For example, 5 gives 300000 ms. Turning the timer off before
        ' setting the interval restarts the count from zero after each options change.
        If gSettings.siAutosend > 0 Then
            tmrAutosend.Enabled = False
            tmrAutosend.Interval = 60000 * gSettings.siAutosend
            tmrAutosend.Enabled = True
        Else
            tmrAutosend.Enabled = False
        End If

        SmartPanel1.TitleText = gSettings.resMan.GetString("lit_SendOver", gSettings.selectedCulture) & " " & gSettings.sgOperator
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Hide()
        ' The network object is disposed before exit; the database connection is closed in
        ' frmMain_Closing.
        net.Dispose()
        Application.Exit()
    End Sub

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        Dim frmOptions As New frmOptions
        frmOptions.ShowDialog()
        ' Reapplies timer and operator title after the options dialog, which may have changed
        ' them.
        InitMainFormFromSettings()
    End Sub

    Private Sub mnuSendAgain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendAgain.Click
        Wiedervorlage()
    End Sub

    Private Sub mnuListDeleteSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListDeleteSMS.Click
        DeleteOneRow()
    End Sub

    Private Sub mnuSendNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendNow.Click
        If Not CheckDemo() Then
            doSendSMSBatch()
            doShowCredits()
        Else
            MsgBox(gSettings.resMan.GetString("msg_Demo", gSettings.selectedCulture))
        End If
    End Sub

    Private Sub mnuDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAll.Click
        If MsgBox(gSettings.resMan.GetString("msg_DeleteAll", gSettings.selectedCulture), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' giStatus 0 is the all-messages view, so both outbox and sent rows go. Rows with any
            ' other status stay. In a filtered view only that view's status is deleted.
            If gSettings.giStatus = 0 Then
                DeleteByStatus(1) 'delete outbox
                DeleteByStatus(2) 'delete sentbox
            Else
                DeleteByStatus(gSettings.giStatus)
            End If
            ReloadList()
        End If
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Dim frmHelp As New frmHelp
        frmHelp.ShowDialog()
    End Sub

    Private Sub mnuShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowAll.Click
        gSettings.giStatus = 0 'show all
        ReloadDataGrid()
    End Sub

    Private Sub mnuShowOutbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowOutbox.Click
        gSettings.giStatus = 1 'show outbox
        ReloadDataGrid()
    End Sub

    Private Sub mnuShowSent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowSent.Click
        gSettings.giStatus = 2 'show sent
        ReloadDataGrid()
    End Sub

    Private Sub mnuDeleteSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteSMS.Click
        DeleteOneRow()
    End Sub

    Private Sub mnuListShowSent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListShowSent.Click
        gSettings.giStatus = 2 'show sent
        ReloadDataGrid()
    End Sub

    Private Sub mnuListShowOutbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListShowOutbox.Click
        gSettings.giStatus = 1 'show outbox
        ReloadDataGrid()
    End Sub

    Private Sub mnuInsertPhone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertPhone.Click
        ' Acts only when a contact row is selected. Column 2 holds the mobile number filled in by
        ' cmdTo_Click.
        If advContact.ActiveRowIndex >= 0 Then
            Dim drRow As Resco.Controls.Row = advContact.DataRows.Item(advContact.ActiveRowIndex)
            Dim sPhone As String = CStr(drRow.Item(2))

            ' Strips separators and the plus sign so only digits remain. For example, "+12 (34)
            ' 5/6.7" becomes "1234567".
            sPhone = sPhone.Replace(" ", "")
            sPhone = sPhone.Replace("+", "")
            sPhone = sPhone.Replace("(", "")
            sPhone = sPhone.Replace(")", "")
            sPhone = sPhone.Replace("/", "")
            sPhone = sPhone.Replace(",", "")
            sPhone = sPhone.Replace(".", "")
            sPhone = sPhone.Replace("'", "")

            Me.txtTo.Text = sPhone
            advContact.Visible = False
            Me.txtSMS.Focus()
        End If
    End Sub

    Private Sub mnuInsertSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertSMS.Click
        InsertSMS()
    End Sub

    Private Sub mnuListShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListShowAll.Click
        gSettings.giStatus = 0 'show all
        ReloadDataGrid()
    End Sub

    Private Sub mnuCloseContacts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseContacts.Click
        'Schliessen
        Me.advContact.Visible = False
        ' Hiding the picker does not change txtTo.
        Me.txtTo.Focus()
    End Sub

    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        Dim frmReg As New frmRegister
        frmReg.ShowDialog()
    End Sub

    Private Sub mnuShowCredits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowCredits.Click
        doShowCredits()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frmAbout As New frmAbout
        frmAbout.Show()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stores the typed text as a new outbox row and refreshes the list. Unlike InsertSMS, it
        ' sends nothing and does not save the recipient.
        InsertRecord()
        ReloadList()
        txtSMS.Text = ""
        txtSMS.Focus()
        InputPanel1.Enabled = False

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim SMSId As Integer
        ' Rewrites the selected row's text in the database; its status and recipient stay as they
        ' are.
        Dim iRowIndex As Integer = AdvancedList1.ActiveRowIndex
        If iRowIndex >= 0 Then
            Dim drRow As Resco.Controls.Row = AdvancedList1.DataRows.Item(iRowIndex)
            SMSId = CType(drRow.Item("SMSId"), Integer)
            UpdateValue(SMSId, "SMSText", txtSMS.Text)
            ReloadList()
        End If
    End Sub

    Public Sub DeleteByID(ByVal SMSId As Integer)
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = connDB
            ' SMSId is an Integer, so only a number can end up in this statement.
            .CommandText = "DELETE SMS WHERE SMSId =" & SMSId
            .ExecuteNonQuery()
        End With
    End Sub

    ''' <summary>
    ''' Removes every row with the given status, regardless of the current view or sort.
    ''' </summary>
    Public Sub DeleteByStatus(ByVal SMSStatus As Integer)
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = connDB
            .CommandText = "DELETE SMS WHERE SMSStatus =" & SMSStatus
            .ExecuteNonQuery()
        End With
    End Sub

    Public Sub InsertRecord()
        Dim myCommand As New SqlServerCe.SqlCeCommand
        Dim oCmd As SqlServerCe.SqlCeCommand
        Try
            myCommand.Connection = connDB
            ' New rows always get status 1, so they land in the outbox. The three ? markers are
            ' filled in the order the parameters are added: text, recipient, then the current
            ' time.
            Dim sSQL As String = "INSERT INTO SMS(SMSText, SMSStatus, SMSTo, SMSDate) VALUES(?,1,?,?)"
            oCmd = New SqlServerCe.SqlCeCommand(sSQL, connDB)
            oCmd.Parameters.Add("@SMSText", txtSMS.Text)
            oCmd.Parameters.Add("@SMSTo", txtTo.Text)
            oCmd.Parameters.Add("@SMSDate", Now)
            oCmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Unable to update value!" & vbNewLine & ex.Message)
        Finally
            oCmd.Dispose()
            oCmd = Nothing
        End Try
    End Sub

    Private Function UpdateValue(ByVal iSMSId As Integer, ByVal myColumn As String, ByVal myValue As Object) As Boolean
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String

        Try
            ' Only the column name is put into the text; the value and the id are passed as
            ' parameters, in the same order as the two ? markers.
            strSQL = "UPDATE SMS " & _
            " SET " & myColumn & " = ?" & _
            " WHERE SMSId = ?"
            cmd = New SqlServerCe.SqlCeCommand(strSQL, connDB)
            cmd.Parameters.Add("@" & myColumn, myValue)
            cmd.Parameters.Add("@SMSId", iSMSId)
            cmd.ExecuteNonQuery()
            ' Returns True on success. A failure shows a message box and returns False.
            ' SendSMSBatch ignores the result, so a failed status update leaves that message in
            ' the outbox.
            Return True
        Catch ex As Exception
            UpdateValue = False
            MsgBox("Unable to update value!" & vbNewLine & ex.Message)
        Finally
            cmd.Dispose()
            cmd = Nothing
        End Try
    End Function

    Private Function GetSentCount() As Integer
        Dim iAnz As Integer = 0
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim reader As SqlServerCe.SqlCeDataReader
        Dim strSQL As String = "SELECT COUNT(SMSStatus) as iAnz FROM SMS WHERE SMSStatus = 2"

        ' Closing and reopening connDB before counting also ends any reader still open on it, so
        ' neither count may run while SendSMSBatch is reading.
        connDB.Close()
        cmd = New SqlServerCe.SqlCeCommand(strSQL, connDB)

        connDB.Open()
        Try
            Dim myCommand As New SqlServerCe.SqlCeCommand(strSQL, connDB)
            reader = myCommand.ExecuteReader
            ' COUNT returns one row; Val turns its value into a number, and 0 stays if the query
            ' fails.
            While (reader.Read() = True)
                iAnz = CInt(Val(reader.Item("iAnz")))
            End While
            reader.Close()
        Catch ex As Exception
            MsgBox("Unable count SMS!" & vbNewLine & ex.Message)
        Finally
            cmd.Dispose()
            cmd = Nothing
        End Try
        Return iAnz
    End Function

    Private Function GetOutCount() As Integer
        Dim iAnz As Integer = 0
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim reader As SqlServerCe.SqlCeDataReader
        Dim strSQL As String = "SELECT COUNT(SMSStatus) as iAnz FROM SMS WHERE SMSStatus = 1"

        ' Same steps as GetSentCount, for status 1.
        connDB.Close()
        cmd = New SqlServerCe.SqlCeCommand(strSQL, connDB)

        connDB.Open()
        Try
            Dim myCommand As New SqlServerCe.SqlCeCommand(strSQL, connDB)
            reader = myCommand.ExecuteReader
            While (reader.Read() = True)
                iAnz = CInt(Val(reader.Item("iAnz")))
            End While
            reader.Close()
        Catch ex As Exception
            MsgBox("Unable count SMS!" & vbNewLine & ex.Message)
        Finally
            cmd.Dispose()
            cmd = Nothing
        End Try
        Return iAnz
    End Function

    Private Sub SendSMSBatch()
        ' A batch started while one runs (through DoEvents below) sends nothing.
        If bSendBatchActive Then Return
        Dim iSMSSent As Integer = 1
        ' Checks run in order: nothing queued, no network, no internet, then missing operator
        ' credentials. Each failure except the last only writes lblStatus; missing credentials
        ' show a message box.
        Dim iCount As Integer = GetOutCount()
        If iCount = 0 Then 'nothing to send
            Return
        ElseIf Not Atomic.CF.Network.Connected Then
            lblStatus.Text = gSettings.resMan.GetString("msg_NoLAN", gSettings.selectedCulture)
            Return
        ElseIf Not IsWebAccessible(0) Then
            lblStatus.Text = gSettings.resMan.GetString("msg_NoInternet", gSettings.selectedCulture)
            Return
        ElseIf gSettings.sgOperator.Length > 0 And gSettings.sgOPPassword.Length > 0 Then
            connDB.Close()
            Dim reader As SqlServerCe.SqlCeDataReader
            Dim strSQL As String = "SELECT * FROM SMS WHERE SMSStatus = 1"
            Dim cmd As New SqlServerCe.SqlCeCommand(strSQL, connDB)
            ' The flag is set only after the connection is reopened, and Finally clears it even
            ' when a send throws, so a failed batch does not block later ones.
            connDB.Open()
            bSendBatchActive = True
            Try
                Dim myCommand As New SqlServerCe.SqlCeCommand(strSQL, connDB)
                reader = myCommand.ExecuteReader
                While (reader.Read() = True)
                    ' Keeps the form responsive between messages.
                    Application.DoEvents()
                    ' Only rows the operator accepts move to status 2. Rejected rows stay in the
                    ' outbox and are tried again in the next batch. An exception ends the loop,
                    ' and rows not yet reached stay queued.
                    If SendSMSAll(CStr(reader.Item("SMSText")), CStr(reader.Item("SMSTo"))) Then
                        UpdateValue(CType(reader.Item("SMSId"), Integer), "SMSStatus", 2) 'Status 2: ist gesendet
                        iSMSSent = iSMSSent + 1
                    End If
                End While
                reader.Close()
            Catch ex As Exception
                MsgBox(gSettings.resMan.GetString("msg_UnableToSendSMS", gSettings.selectedCulture) & vbNewLine & ex.Message)
            Finally
                bSendBatchActive = False
                cmd.Dispose()
                cmd = Nothing
            End Try
            ' Runs after the reader is closed, because the counters it calls reset connDB.
            ReloadList()
        Else
            MsgBox(gSettings.resMan.GetString("msg_PasswordUserId", gSettings.selectedCulture))
        End If
    End Sub

    Private Function GetCredits() As Double
        Dim dMem As Double
        Dim sms As CSMS = New CSMS
        ' The operator index picks the CSMS credit query. Index 0 has no query and reports 0, and
        ' an index outside 0 to 3 also yields 0.
        Select Case gSettings.igOperator
            Case 0
                Return 0 'cm bisher keine Kreditprüfung möglich
            Case 1
                dMem = sms.ShowASPSMSCredits
            Case 2
                dMem = sms.ShowClickatellCredits
            Case 3
                dMem = sms.ShowZenneTixCredits
        End Select
        Return dMem
    End Function

    Private Function SendSMSAll(ByVal sSMSText As String, ByVal sSMSTo As String) As Boolean
        'sSMSTo : ist die Handynummer
        'sSMSText : ist der zu sendende Text
        Dim iMem As Integer
        Dim sms As CSMS = New CSMS
        ' The same operator index picks the send routine. Only a result of 1 counts as sent, so an
        ' index outside 0 to 3 leaves iMem at 0 and fails every message.
        Select Case gSettings.igOperator
            Case 0
                iMem = sms.SendCMOverPelreLia(sSMSText, sSMSTo)
            Case 1
                iMem = sms.SendCMOverASPSMS(sSMSText, sSMSTo)
            Case 2
                iMem = sms.SendCMOverClickatellXML(sSMSText, sSMSTo)
            Case 3
                iMem = sms.SendCMOverZenneTix(sSMSText, sSMSTo)
        End Select
        If iMem <> 1 Then
            Return False
        End If
        Return True
    End Function

    Private Function CreateCMMessage(ByVal iMessageId As Integer) As Object
        Dim sLITText As String
        Select Case iMessageId
            Case 0
                sLITText = ""
            Case 1
                sLITText = ""
            Case 2
                sLITText = ""
            Case 3
                sLITText = ""
        End Select
        Return sLITText
    End Function

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closes the shared connection when the form closes.
        With connDB
            .Close()
        End With
    End Sub

    Private Sub AdvancedList1_ValidateData(ByVal sender As Object, ByVal e As Resco.Controls.ValidateDataArgs) Handles AdvancedList1.ValidateData
        Dim oStatus As Object = e.DataRow.Item("SMSStatus")

        ' Copies the status into the Flag cell for statuses 0, 1 and 2; any other status leaves
        ' Flag as loaded.
        Select Case oStatus
            Case 0
                e.DataRow.Item("Flag") = 0
            Case 1
                e.DataRow.Item("Flag") = 1
            Case 2
                e.DataRow.Item("Flag") = 2
        End Select
    End Sub

    Private Sub AdvancedList1_CellClick(ByVal sender As Object, ByVal e As Resco.Controls.CellEventArgs) Handles AdvancedList1.CellClick
        If e.Cell.Name = "Flag" Then
            MsgBox("Flag gedrückt")
        End If
    End Sub

    Private Sub AdvancedList1_LinkClick(ByVal sender As Object, ByVal e As Resco.Controls.LinkEventArgs) Handles AdvancedList1.LinkClick
        CheckSort(e.Cell.Name)
    End Sub

    ''' <summary>
    ''' Clicking the phone header switches between sort 1 and 2, and the date header between 3 and
    ''' 4. Coming from the other column, the first order of that pair is used: with sort 4 active,
    ''' the phone header gives 1. Any other name keeps the sort as it is.
    ''' </summary>
    Private Sub CheckSort(ByVal sRow As String)
        Select Case sRow
            Case "HeaderHandy"
                If gSettings.giSort = 1 Then
                    gSettings.giSort = 2
                ElseIf gSettings.giSort = 2 Then
                    gSettings.giSort = 1
                Else
                    gSettings.giSort = 1
                End If
            Case "HeaderDate"
                If gSettings.giSort = 3 Then
                    gSettings.giSort = 4
                ElseIf gSettings.giSort = 4 Then
                    gSettings.giSort = 3
                Else
                    gSettings.giSort = 3
                End If
        End Select
        ReloadDataGrid()
    End Sub

    Private Function CheckDemo() As Boolean
        ' Zero or fewer remaining days counts as an expired trial. Registration does not enter
        ' this test.
        If gSettings.giDaysremaining < 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub Wiedervorlage()
        Dim iSMSId As Integer
        ' Copies text and recipient of the selected row into the input fields to send again. The
        ' stored row stays as it is until InsertSMS adds a new one.
        Dim iRowIndex As Integer = AdvancedList1.ActiveRowIndex
        If iRowIndex >= 0 Then
            Dim drRow As Resco.Controls.Row = AdvancedList1.DataRows.Item(iRowIndex)
            iSMSId = CType(drRow.Item("SMSId"), Integer)
            txtSMS.Text = CType(drRow.Item("SMSText"), String)
            txtTo.Text = CType(drRow.Item("SMSTo"), String)
        End If
    End Sub

    Private Sub DeleteOneRow()
        Dim iSMSId As Integer
        Dim iRowIndex As Integer = AdvancedList1.ActiveRowIndex
        If iRowIndex >= 0 Then
            Dim drRow As Resco.Controls.Row = AdvancedList1.DataRows.Item(iRowIndex)
            iSMSId = CType(drRow.Item("SMSId"), Integer)
            DeleteByID(iSMSId)
            ' After a reload the selection moves up one row. For example, deleting at index 3
            ' selects 2. Deleting at index 0 selects 0.
            ReloadList()
            If iRowIndex > 0 Then
                AdvancedList1.ActiveRowIndex = iRowIndex - 1
            Else
                AdvancedList1.ActiveRowIndex = 0
            End If
        End If
    End Sub

    Private Sub ReloadList()
        AdvancedList1.Reload()
        ' Reloads the list with its current query, then refreshes both counters.
        lblOut.Text = CType(GetOutCount(), String)
        lblSent.Text = CType(GetSentCount(), String)
    End Sub

    Private Sub tmrAutosend_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAutosend.Tick
        ' Unlike the menu item, an expired trial skips the tick silently, so no message box
        ' appears every interval.
        If Not CheckDemo() Then
            doSendSMSBatch()
            doShowCredits()
        End If
    End Sub

    Private Sub txtSMS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMS.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub cmdSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSMS.Click

        InsertSMS()

    End Sub

    Private Sub cmdTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTo.Click
        ' A second click closes a visible picker. Otherwise it is rebuilt from all Pocket Outlook
        ' contacts that have a mobile number.
        If Not advContact.Visible Then
            outApp = New OutlookApplication(Me)
            advContact.DataRows.Clear()
            advContact.BeginInit()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            For Each cont As Contact In outApp.Contacts.Items
                If cont.MobileTelephoneNumber.Length > 0 Then
                    Dim newRow As Resco.Controls.Row = New Resco.Controls.Row(1, 2, 4)
                    ' Columns are name as last then first, company, mobile number and home city.
                    ' mnuInsertPhone_Click reads column 2.
                    newRow.Item(0) = cont.LastName & " " & cont.FirstName
                    newRow.Item(1) = cont.CompanyName
                    newRow.Item(2) = cont.MobileTelephoneNumber
                    newRow.Item(3) = cont.HomeAddressCity
                    advContact.DataRows.Add(newRow)
                End If
                ' Each contact is disposed right after its fields are copied.
                cont.Dispose()
            Next
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            advContact.EndInit()
            If advContact.DataRows.Count = 0 Then
                MsgBox(gSettings.resMan.GetString("msg_NoOutlookNumbers", gSettings.selectedCulture))
                txtTo.Focus()
            Else
                ' Reached only while the picker was hidden, so this shows it.
                advContact.Visible = Not advContact.Visible
                advContact.Focus()
            End If
            outApp.Dispose()
        Else
            advContact.Visible = False
        End If
    End Sub

    Private Sub txtSMS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMS.LostFocus
        InputPanel1.Enabled = False

    End Sub

    Private Sub ReloadDataGrid()
        Dim sOrder As String
        ' The base select gets a status filter only for views 1 and 2; giSort picks the ORDER part
        ' from sgSMSSort. Settings are saved after every reload, so view and sort are kept.
        If gSettings.giStatus = 0 Then 'show all
            sOrder = gSettings.sgSMSSelect & gSettings.sgSMSSort(gSettings.giSort)
        Else
            sOrder = gSettings.sgSMSSelect & " where SMSStatus = " & gSettings.giStatus & gSettings.sgSMSSort(gSettings.giSort)
        End If

        Me.AdvancedList1.DataRows.Clear()
        Me.AdvancedList1.DbConnector.Command.CommandText = sOrder
        Me.AdvancedList1.LoadData()
        gSettings.SaveAppSettings()
    End Sub

    Private Sub cmdOutBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutBox.Click
        gSettings.giStatus = 1 'show outbox
        ReloadDataGrid()
        ' Refreshes the outbox count along with the view.
        lblOut.Text = CType(GetOutCount(), String)
    End Sub

    Private Sub cmdSentBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSentBox.Click
        gSettings.giStatus = 2 'show sent
        ReloadDataGrid()
        lblSent.Text = CType(GetSentCount(), String)
    End Sub

    Private Sub InsertSMS()
        ' Both a text and a recipient are required. Afterwards the text is cleared, but the
        ' recipient stays for the next message.
        If Len(txtSMS.Text) = 0 Or Len(txtTo.Text) = 0 Then
            MsgBox(gSettings.resMan.GetString("msg_NoSMS", gSettings.selectedCulture))
        Else
            InsertRecord()
            ReloadList()
            txtSMS.Text = ""
            txtTo.Focus()
            InputPanel1.Enabled = False
            ' With the send-immediately setting, the whole outbox is sent, not just this message,
            ' unless the trial has expired.
            If gSettings.sbSendsofort Then
                If Not CheckDemo() Then
                    doSendSMSBatch()
                    doShowCredits()
                Else
                    MsgBox(gSettings.resMan.GetString("msg_Demo", gSettings.selectedCulture))
                End If
            End If
            ' Saved for frmMain_Load to prefill the recipient field on the next start.
            gRegistry.SetValue("SMSP", "Last", txtTo.Text)
        End If
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        ' Höhe des AdvancedList-Controls anpassen
        If iHeight > 0 Then
            If InputPanel1.Enabled Then
                AdvancedList1.Height = iHeight - InputPanel1.Bounds.Height + 24
            Else
                AdvancedList1.Height = iHeight
            End If
        End If
    End Sub

    Private Sub ShowCredits()
        Dim dblCredits As Double
        ' Needs the network and internet access, like sending; without them only lblStatus
        ' changes.
        If Not Atomic.CF.Network.Connected Then
            lblStatus.Text = gSettings.resMan.GetString("msg_NoLAN", gSettings.selectedCulture)
            Return
        ElseIf Not IsWebAccessible(0) Then
            lblStatus.Text = gSettings.resMan.GetString("msg_NoInternet", gSettings.selectedCulture)
            Return
        Else
            dblCredits = GetCredits()
        End If

        ' Only a credit value of zero or more is shown; operator 0 therefore always shows 0.
        If dblCredits >= 0 Then
            lblStatus.Text = gSettings.resMan.GetString("lit_Credits", gSettings.selectedCulture) & " " & dblCredits.ToString()
        End If
    End Sub

#Region "threads"

    ''' <summary>
    ''' Runs synchronously on the caller's thread.
    ''' </summary>
    Public Sub doSendSMSBatch()
        SendSMSBatch()
    End Sub

    ''' <summary>
    ''' Also runs on the caller's thread; UpdateUI, the timer and the send paths all call it.
    ''' </summary>
    Public Sub doShowCredits()
        ShowCredits()
    End Sub
#End Region


End Class
