Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports System.Data.SqlServerCe

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts frmMain as Main does, from a new user's state, and answers the message boxes and
''' dialogs that it opens.
''' </summary>
Public Module MainDriver
    Public ReadOnly AppDir As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)

    ''' <summary>No registry values, no settings file, an empty message store.</summary>
    Public Sub Reset()
        Registry.CurrentUser.DeleteSubKeyTree("Software\SMSP", False)
        File.Delete(Path.Combine(AppDir, "CMSMSIni.xml"))
        Sql("DELETE FROM SMS")
    End Sub

    ''' <summary>Runs a statement on the program's message store, values bound to its ? markers.</summary>
    Public Sub Sql(ByVal sSQL As String, ByVal ParamArray values() As Object)
        Dim conn As New SqlCeConnection
        conn.ConnectionString = "Data Source=" & Path.Combine(AppDir, "CMSMS.SDF")
        conn.Open()
        Dim cmd As New SqlCeCommand(sSQL, conn)
        For Each v As Object In values
            cmd.Parameters.Add("", v)
        Next
        cmd.ExecuteNonQuery()
        conn.Close()
    End Sub

    Public Function StartMain() As frmMain
        Dim frm As New frmMain
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Runs the action; every form of the given type name that opens meanwhile is handed to
    ''' handle (once), on the UI thread.
    ''' </summary>
    Public Sub Handling(ByVal sFormType As String, ByVal handle As Action(Of Form), ByVal action As Action)
        Dim seen As New List(Of Form)
        Dim tmr As New Timer
        tmr.Interval = 50
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     If f.GetType().Name = sFormType And f.Visible And Not seen.Contains(f) Then
                                         seen.Add(f)
                                         handle(f)
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            action()
        Finally
            tmr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the action, answers each message box (after iAfterMs, as a user who reads it first)
    ''' and returns their texts.
    ''' </summary>
    Public Function Answering(ByVal answer As DialogResult, ByVal action As Action, Optional ByVal iAfterMs As Integer = 0) As List(Of String)
        Dim texts As New List(Of String)
        Handling("MessageBoxForm", Sub(f)
                                       texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       If iAfterMs = 0 Then
                                           f.DialogResult = answer
                                           Return
                                       End If
                                       Dim tmrAnswer As New Timer
                                       tmrAnswer.Interval = iAfterMs
                                       AddHandler tmrAnswer.Tick, Sub()
                                                                      tmrAnswer.Dispose()
                                                                      f.DialogResult = answer
                                                                  End Sub
                                       tmrAnswer.Start()
                                   End Sub, action)
        Return texts
    End Function

    Public Function Str(ByVal sKey As String) As String
        Return gSettings.resMan.GetString(sKey, gSettings.selectedCulture)
    End Function

    Public Function RegValue(ByVal sName As String) As String
        Dim s As String = ""
        Dim reg As New UtilRegistry
        reg.GetValue("SMSP", sName, s)
        Return s
    End Function
End Module

Public Module Store
    ''' <summary>A stored message, as the program itself would have inserted it.</summary>
    Public Sub AddRow(ByVal sText As String, ByVal iStatus As Integer, ByVal sTo As String, ByVal dDate As Date)
        Sql("INSERT INTO SMS(SMSText, SMSStatus, SMSTo, SMSDate) VALUES(?,?,?,?)", sText, iStatus, sTo, dDate)
    End Sub

    ''' <summary>A setting as the options dialog saves it.</summary>
    Public Sub SetOption(ByVal sKey As String, ByVal sValue As String)
        Dim s As New CSettings(False)
        s.LoadGlobalSettings()
        s.SaveSetting("CMSMSIni", "Settings", sKey, sValue)
    End Sub

    ''' <summary>Column values of the list's rows, top down.</summary>
    Public Function Column(ByVal list As Resco.Controls.AdvancedList, ByVal oColumn As Object) As List(Of String)
        Return Enumerable.Range(0, list.DataRows.Count).Select(Function(i) CStr(list.DataRows.Item(i).Item(oColumn))).ToList()
    End Function

    ''' <summary>Raises a protected On... method of a control, as the user's input does.</summary>
    Public Sub Raise(ByVal ctl As Object, ByVal sMethod As String, ByVal e As EventArgs)
        ctl.GetType().GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(ctl, New Object() {e})
    End Sub

    Public Sub ClickAt(ByVal ctl As Control, ByVal x As Integer, ByVal y As Integer)
        Raise(ctl, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        Raise(ctl, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub
End Module

''' <summary>Each test starts from a new user's state and closes what it opened.</summary>
Public MustInherit Class MainFixture
    Implements IDisposable

    Protected frm As frmMain

    Public Sub New()
        Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Environment.SetEnvironmentVariable("POCKETOUTLOOK_CONTACTS", Nothing)
    End Sub

    ''' <summary>Types a message and a recipient and inserts them from the menu.</summary>
    Protected Sub Insert(ByVal sText As String, ByVal sTo As String)
        frm.txtSMS.Text = sText
        frm.txtTo.Text = sTo
        frm.mnuInsertSMS.PerformClick()
    End Sub
End Class
