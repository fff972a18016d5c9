Imports System.IO
Imports System.Globalization
Imports System.Resources
Imports Resco.Controls
#Region "Settings()"
Public Class CSettings

    ''' <summary>
    ''' Cached copy of the whole settings file. GetXml fills it on the first read or write, and
    ''' every later call reuses it until LoadGlobalSettings sets it back to Nothing.
    ''' </summary>
    Private ds As DataSet
    ''' <summary>
    ''' Stays empty until the first SaveSetting or GetSetting call, which builds it through
    ''' SetupXMLFileName. After that it is never rebuilt, so AlternatePath only takes effect if it
    ''' is set before that first access.
    ''' </summary>
    Private xmlFile As String = String.Empty
    Private _AllUsers As Boolean
    Private Const XML As String = ".xml"
    Private _AlternatePath As String = String.Empty
    ''' <summary>
    ''' Used as the base name of the settings file, so the file is CMSMSIni.xml in the chosen
    ''' folder.
    ''' </summary>
    Private Const AppTitle As String = "CMSMSIni"
    ''' <summary>
    ''' Name of the DataTable inside the DataSet that holds every key/value pair.
    ''' </summary>
    Private Const Settings As String = "Settings"

    Public sgBaud As String
    Public sgComPort As String
    Public sgOperator As String
    Public igOperator As Integer
    Public igSendPrio As Integer
    Public sgOPUserId As String
    Public sgOPPassword As String
    Public sgOPCode As String
    Public sbSendsofort As Boolean
    Public sbInfrarot As Boolean
    Public sbDTR As Boolean
    Public sbRTS As Boolean
    Public siAutosend As Integer
    Public siCOMTimeout As Integer
    Public siWait As Integer
    Public sgOrigin As String
    Public sgAppPath As String

    Public sgOperatorURL As String

    Public sgSMSSelect As String
    ''' <summary>
    ''' Declared with upper bound 5, so it has six slots. LoadGlobalSettings fills slots 0 to 4,
    ''' each with an empty string or an ORDER BY clause that starts with a space.
    ''' </summary>
    Public sgSMSSort(5) As String
    Public giSort As Integer = 0
    Public giStatus As Integer = 0

    Public sgRegCode As String
    Public sbRegistered As Boolean = False
    Public sgStartDate As String
    Public giDaysremaining As Integer = 10

    Public selectedCulture As CultureInfo
    Public resMan As ResourceManager = New ResourceManager("JalleDex.localstrings", Me.GetType().Assembly)

    Friend WithEvents DetailView As Resco.Controls.DetailView

#Region "Properties"

    ''' <summary>
    ''' SetupXMLFileName uses only the directory part of this value, so a full file path may be
    ''' given and its file name is ignored.
    ''' </summary>
    Public Property AlternatePath() As String
        Get
            Return _AlternatePath
        End Get
        Set(ByVal Value As String)
            _AlternatePath = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' DetailView stays Nothing with this constructor. SaveSettings, LoadSettings and the operator
    ''' load/save methods read DetailView.Items, so they need the two-argument constructor.
    ''' </summary>
    Public Sub New(ByVal AllUsers As Boolean)
        _AllUsers = AllUsers

        '********************* LOCALIZATION
        selectedCulture = System.Globalization.CultureInfo.CurrentCulture

    End Sub
    'overload constructor - supply the DetailView
    Public Sub New(ByVal AllUsers As Boolean, ByVal oDView As Resco.Controls.DetailView)
        _AllUsers = AllUsers
        DetailView = oDView
        '********************* LOCALIZATION
        selectedCulture = System.Globalization.CultureInfo.CurrentCulture


    End Sub

    ''' <summary>
    ''' Stores the Boolean as text through CStr, so True is written as "True".
    ''' </summary>
    Public Sub SaveSetting(ByVal AppTitle As String, ByVal Settings As String, ByVal Key As String, ByVal Value As Boolean)
        SaveSetting(AppTitle, Settings, Key, CStr(Value))
    End Sub

    ''' <summary>
    ''' Stores the number as its text form, for example 2 becomes "2".
    ''' </summary>
    Public Sub SaveSetting(ByVal AppTitle As String, ByVal Settings As String, ByVal Key As String, ByVal Value As Integer)
        SaveSetting(AppTitle, Settings, Key, CStr(Value))
    End Sub

    ''' <summary>
    ''' Writes the whole DataSet back to disk on every call. Any exception, from reading, lookup or
    ''' writing, is swallowed, so a failed save leaves no trace for the caller.
    ''' </summary>
    Public Sub SaveSetting(ByVal AppTitle As String, ByVal Settings As String, ByVal Key As String, ByVal Value As String)
        Try

            Dim TempTable As DataTable, myTable As DataTable
            Dim KeyExists As Boolean
            Dim i As Integer

            'Check to see if we haven't set AppTitle
            If xmlFile.Length = 0 Then SetupXMLFileName(AppTitle)
            'Read the stored settings first, so that they are written back with this one
            If ds Is Nothing Then GetXml(Settings)

            ' Reaching here with ds still Nothing means GetXml found no file, so a fresh DataSet
            ' with a one-row table is built.
            If ds Is Nothing Then
                'We don't have a dataset.  That's ok we can create one right now
                ds = New DataSet
                'Create my new datatable
                TempTable = CreateDT(Settings, Key, Value)
                'Add the table to the dataset
                ds.Tables.Add(TempTable)
            Else
                ' The file was read but may lack the Settings table. In that case a new table
                ' holding just this key is added next to whatever else was loaded.
                myTable = ds.Tables.Item(Settings)
                'Great we have a dataset.  Check to see if the datatable exists
                If myTable Is Nothing Then
                    'Doesn't exist create it
                    myTable = CreateDT(Settings, Key, Value)
                    'Add the table to the dataset
                    ds.Tables.Add(myTable)
                Else
                    'Lets figure out if the key already exists
                    For i = 0 To myTable.Rows.Count - 1
                        ' Linear search that stops at the first matching key, so if a key appears
                        ' twice only the first row is ever updated.
                        If CStr(myTable.Rows(i).Item("key")) = Key Then
                            myTable.Rows(i).Item("value") = Value
                            KeyExists = True
                            Exit For
                        End If
                    Next

                    If Not KeyExists Then
                        'We didn't find the key
                        'add it
                        AddRow(myTable, Key, Value)

                    End If
                End If
            End If
            ' The file is rewritten in full, which means SaveSettings, with its many SaveSetting
            ' calls, rewrites it once per key.
            ds.WriteXml(xmlFile)

            Return
        Catch e As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' The default is passed down as text, so a missing key comes back as that text. For example,
    ''' default 2 goes down as "2", comes back as "2", and CType turns it into 2. A stored value is
    ''' converted the same way.
    ''' </summary>
    Public Function GetSetting(ByVal AppTitle As String, ByVal Settings As String, ByVal key As String, ByVal keyvalue As Integer) As Integer
        Dim v As Object
        v = GetSetting(AppTitle, Settings, key, CStr(keyvalue))
        If v Is Nothing Then
            Return keyvalue
        Else
            Return CType(v, Integer)
        End If
    End Function

    ''' <summary>
    ''' CStr(False) is "False", which CType turns back into False. VB's string-to-Boolean conversion
    ''' also accepts numeric text, so a value such as "1", written when checkbox states are saved as
    ''' numbers, reads as True.
    ''' </summary>
    Public Function GetSetting(ByVal AppTitle As String, ByVal Settings As String, ByVal key As String, ByVal keyvalue As Boolean) As Boolean
        Dim v As Object
        v = GetSetting(AppTitle, Settings, key, CStr(keyvalue))
        If v Is Nothing Then
            Return keyvalue
        Else
            Return CType(v, Boolean)
        End If
    End Function

    ''' <summary>
    ''' Returns the stored Value as an Object, or the default when the file, the table or the key is
    ''' missing. A missing table while ds is loaded makes TempTable Nothing, and the exception on
    ''' Rows is caught and turned into the default.
    ''' </summary>
    Public Function GetSetting(ByVal AppTitle As String, ByVal Settings As String, ByVal key As String, ByVal keyvalue As String) As Object
        Try
            'Verify our XML file has been supplied
            Dim sKeyvalue As String
            Dim myrow As DataRow
            Dim TempTable As DataTable
            Dim i As Integer

            'Check to see if we haven't set AppTitle
            If xmlFile.Length = 0 Then SetupXMLFileName(AppTitle)

            ' GetXml also stores the DataSet it reads in ds, so later calls skip the file and use
            ' the cached table.
            If ds Is Nothing Then
                'We don't have the dataset yet.
                TempTable = GetXml(Settings)
                'If its still nothing return the default.
                If TempTable Is Nothing Then
                    Return keyvalue
                End If
            Else
                TempTable = ds.Tables(Settings)
            End If

            ' Linear search by key; the first row whose Key matches wins.
            For i = 0 To TempTable.Rows.Count - 1
                myrow = TempTable.Rows(i)
                sKeyvalue = CStr(myrow.Item("Key"))

                If sKeyvalue = key Then
                    Return myrow.Item("Value")
                End If
            Next
            'We didn't get a hit return the default value
            Return keyvalue
        Catch e As Exception
            Return keyvalue
        End Try

    End Function
    ''' <summary>
    ''' Both the combo index and its displayed text are stored. LoadSettings restores the indices,
    ''' while LoadGlobalSettings reads the text keys (BaudText, ComportText, OperatorText) for
    ''' runtime use.
    ''' </summary>
    Friend Sub SaveSettings()
        SaveSetting(AppTitle, Settings, "Baud", CType(DetailView.Items("Baud"), ItemComboBox).SelectedIndex)
        SaveSetting(AppTitle, Settings, "Comport", CType(DetailView.Items("Comport"), ItemComboBox).SelectedIndex)
        SaveSetting(AppTitle, Settings, "Operator", CType(DetailView.Items("Operator"), ItemComboBox).SelectedIndex)
        SaveSetting(AppTitle, Settings, "SendPrio", CType(DetailView.Items("SendPrio"), ItemComboBox).SelectedIndex)
        SaveSetting(AppTitle, Settings, "BaudText", CType(DetailView.Items("Baud"), ItemComboBox).Text)
        SaveSetting(AppTitle, Settings, "ComportText", CType(DetailView.Items("Comport"), ItemComboBox).Text)
        SaveSetting(AppTitle, Settings, "OperatorText", CType(DetailView.Items("Operator"), ItemComboBox).Text)
        '***** General Tab
        SaveSetting(AppTitle, Settings, "Sendsofort", CType(DetailView.Items("Sendsofort"), ItemCheckBox).CheckState)
        SaveSetting(AppTitle, Settings, "Infrarot", CType(DetailView.Items("Infrarot"), ItemCheckBox).CheckState)
        SaveSetting(AppTitle, Settings, "DTR", CType(DetailView.Items("DTR"), ItemCheckBox).CheckState)
        SaveSetting(AppTitle, Settings, "RTS", CType(DetailView.Items("RTS"), ItemCheckBox).CheckState)
        ' Numeric values are saved as strings through Convert.ToString, and the loaders parse them
        ' back with Convert.ToDecimal.
        SaveSetting(AppTitle, Settings, "Autosend", Convert.ToString(CType(DetailView.Items("Autosend"), ItemNumeric).NumericValue))
        SaveSetting(AppTitle, Settings, "COMTimeout", Convert.ToString(CType(DetailView.Items("COMTimeout"), ItemNumeric).NumericValue))
        SaveSetting(AppTitle, Settings, "Wait", Convert.ToString(CType(DetailView.Items("Wait"), ItemNumeric).NumericValue))

        '******* Sort and Status
        SaveSetting(AppTitle, Settings, "Sort", Me.giSort)
        SaveSetting(AppTitle, Settings, "Status", Me.giStatus)


        ' The selected operator index becomes the key suffix for the per-operator fields. For
        ' example, index 3 stores OPUserId3, OPPassword3, OPCode3 and Origin3.
        Dim iId As Integer = CType(DetailView.Items("Operator"), ItemComboBox).SelectedIndex
        SaveOperatorSettingsFromId(iId)
    End Sub

    ''' <summary>
    ''' Saves only sort and status, so unlike SaveSettings it does not touch DetailView.
    ''' </summary>
    Public Sub SaveAppSettings()
        '******* Sort and Status
        SaveSetting(AppTitle, Settings, "Sort", Me.giSort)
        SaveSetting(AppTitle, Settings, "Status", Me.giStatus)
    End Sub
    'Added in Split Operator Settings.....April 30, 2008
    Friend Sub LoadOperatorSettingsFromId(ByVal iId As Integer)


        ' Fills the four text boxes from keys suffixed with iId. An operator never saved yields
        ' empty text, except Origin, which has its own default.
        CType(DetailView.Items("OPUserId"), ItemTextBox).Text = _
               Convert.ToString(GetSetting(AppTitle, Settings, "OPUserId" & CStr(iId), ""))

        CType(DetailView.Items("OPPassword"), ItemTextBox).Text = _
               Convert.ToString(GetSetting(AppTitle, Settings, "OPPassword" & CStr(iId), ""))

        CType(DetailView.Items("OPCode"), ItemTextBox).Text = _
               Convert.ToString(GetSetting(AppTitle, Settings, "OPCode" & CStr(iId), ""))

        CType(DetailView.Items("Origin"), ItemTextBox).Text = _
               Convert.ToString(GetSetting(AppTitle, Settings, "Origin" & CStr(iId), "Pocket SMS"))
    End Sub

    ''' <summary>
    ''' Must get the same index that LoadOperatorSettingsFromId used, or another operator's values
    ''' are overwritten.
    ''' </summary>
    Friend Sub SaveOperatorSettingsFromId(ByVal iId As Integer)
        SaveSetting(AppTitle, Settings, "OPUserId" & CStr(iId), CType(DetailView.Items("OPUserId"), ItemTextBox).Text)
        SaveSetting(AppTitle, Settings, "OPPassword" & CStr(iId), CType(DetailView.Items("OPPassword"), ItemTextBox).Text)
        SaveSetting(AppTitle, Settings, "OPCode" & CStr(iId), CType(DetailView.Items("OPCode"), ItemTextBox).Text)
        SaveSetting(AppTitle, Settings, "Origin" & CStr(iId), CType(DetailView.Items("Origin"), ItemTextBox).Text)
    End Sub

    Friend Sub LoadSettings()
        '******* general settings Tab Page
        CType(DetailView.Items("Baud"), ItemComboBox).SelectedIndex = GetSetting(AppTitle, Settings, "Baud", 2)
        CType(DetailView.Items("Comport"), ItemComboBox).SelectedIndex = GetSetting(AppTitle, Settings, "Comport", 2)
        CType(DetailView.Items("Operator"), ItemComboBox).SelectedIndex = GetSetting(AppTitle, Settings, "Operator", 1)
        CType(DetailView.Items("SendPrio"), ItemComboBox).SelectedIndex = GetSetting(AppTitle, Settings, "SendPrio", 1)


        '***** General Tab
        CType(DetailView.Items("Sendsofort"), ItemCheckBox).CheckState = GetSetting(AppTitle, Settings, "Sendsofort", 0)
        CType(DetailView.Items("Infrarot"), ItemCheckBox).CheckState = GetSetting(AppTitle, Settings, "Infrarot", 0)
        CType(DetailView.Items("DTR"), ItemCheckBox).CheckState = GetSetting(AppTitle, Settings, "DTR", 1)
        CType(DetailView.Items("RTS"), ItemCheckBox).CheckState = GetSetting(AppTitle, Settings, "RTS", 0)
        ' The defaults are passed as text and parsed with Convert.ToDecimal just like saved
        ' values. For example, an unsaved COMTimeout gives "3000", which becomes 3000.
        CType(DetailView.Items("Autosend"), ItemNumeric).NumericValue = Convert.ToDecimal(GetSetting(AppTitle, Settings, "Autosend", "0"))
        CType(DetailView.Items("COMTimeout"), ItemNumeric).NumericValue = Convert.ToDecimal(GetSetting(AppTitle, Settings, "COMTimeout", "3000"))
        CType(DetailView.Items("Wait"), ItemNumeric).NumericValue = Convert.ToDecimal(GetSetting(AppTitle, Settings, "Wait", "100"))

    End Sub
    Friend Sub LoadGlobalSettings()

        ' Rereads the file, so that settings saved by another instance (frmOptions) are seen.
        ds = Nothing
        ' Resolves to the same folder SetupXMLFileName uses when no AlternatePath is set.
        sgAppPath = App_Path()


        sgBaud = GetSetting(AppTitle, Settings, "BaudText", "19200")
        sgComPort = GetSetting(AppTitle, Settings, "ComportText", "COM1")
        sgOperator = GetSetting(AppTitle, Settings, "OperatorText", "")
        ' igOperator has to be read before the four lines below, because it supplies the suffix of
        ' their keys. For example, operator 1 reads OPUserId1.
        igOperator = GetSetting(AppTitle, Settings, "Operator", 1)
        igSendPrio = GetSetting(AppTitle, Settings, "SendPrio", 1)

        sgOPUserId = Convert.ToString(GetSetting(AppTitle, Settings, "OPUserId" & CStr(igOperator), ""))

        sgOPPassword = Convert.ToString(GetSetting(AppTitle, Settings, "OPPassword" & CStr(igOperator), ""))

        sgOPCode = Convert.ToString(GetSetting(AppTitle, Settings, "OPCode" & CStr(igOperator), ""))

        sgOrigin = Convert.ToString(GetSetting(AppTitle, Settings, "Origin" & CStr(igOperator), ""))


        ' Boolean overload: stored text such as "True", "False" or a numeric state is converted to
        ' Boolean, and a missing key gives the default shown.
        sbSendsofort = GetSetting(AppTitle, Settings, "Sendsofort", False)
        sbInfrarot = GetSetting(AppTitle, Settings, "Infrarot", False)
        sbDTR = GetSetting(AppTitle, Settings, "DTR", True)
        sbRTS = GetSetting(AppTitle, Settings, "RTS", False)
        ' The Decimal result is narrowed to Integer when assigned, so "3000" becomes 3000.
        siAutosend = Convert.ToDecimal(GetSetting(AppTitle, Settings, "Autosend", "0"))
        siCOMTimeout = Convert.ToDecimal(GetSetting(AppTitle, Settings, "COMTimeout", "3000"))
        siWait = Convert.ToDecimal(GetSetting(AppTitle, Settings, "Wait", "100"))


        '******* Sort and Status
        giSort = Convert.ToDecimal(GetSetting(AppTitle, Settings, "Sort", 0))
        giStatus = Convert.ToDecimal(GetSetting(AppTitle, Settings, "Status", 0))

        sgSMSSort(0) = ""
        sgSMSSort(1) = " ORDER BY SMSTO ASC"
        sgSMSSort(2) = " ORDER BY SMSTO DESC"
        sgSMSSort(3) = " ORDER BY SMSDATE ASC"
        sgSMSSort(4) = " ORDER BY SMSDATE DESC"

        ' Base query that the sort suffixes above are built to follow, since each non-empty suffix
        ' begins with a space.
        sgSMSSelect = "SELECT *, 0 AS Flag FROM SMS"

    End Sub
    Private Function App_Path() As String
        ' Directory of the first module of the running assembly, which is the application's
        ' folder.
        Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetModules()(0).FullyQualifiedName)
    End Function
    ''' <summary>
    ''' Both columns are typed as String, so every value, Boolean and numeric ones included, is kept
    ''' and written as text.
    ''' </summary>
    Private Function CreateDT(ByVal Settings As String, ByVal key As String, ByVal value As Object) As DataTable
        Dim dt As New DataTable(Settings)
        dt.Columns.Add("Key", Type.GetType("System.String"))
        dt.Columns.Add("Value", Type.GetType("System.String"))

        AddRow(dt, key, value)
        Return dt
    End Function

    ''' <summary>
    ''' Fills the columns by position, 0 for Key and 1 for Value, so it depends on the column order
    ''' CreateDT sets up.
    ''' </summary>
    Private Sub AddRow(ByRef dt As DataTable, ByVal key As String, ByVal value As Object)
        Dim dr As DataRow = dt.NewRow
        dr(0) = key
        dr(1) = value
        dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Replaces ds with a freshly read DataSet whenever the file exists. If the file exists but
    ''' lacks the table, ds is still set and Nothing is returned. ReadXml errors are not caught here
    ''' and reach the caller's Catch.
    ''' </summary>
    Private Function GetXml(ByVal tablename As String) As DataTable
        'This function returns a datatable of the xml file.
        'If the xml file doesn't exist we return nothing.
        Dim myTable As DataTable
        If Not File.Exists(xmlFile) Then
            Return Nothing
        End If

        ds = New DataSet
        ds.ReadXml(xmlFile)
        'Create our datatable
        myTable = ds.Tables.Item(tablename)
        Return myTable
    End Function

    Private Sub SetupXMLFileName(ByVal fn As String)
        Dim sPath As String
        ' An empty AlternatePath falls back to the application's own folder.
        If _AlternatePath.Length = 0 Then
            '**Path
            sPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName)
        Else
            'Variable file path selection (user settings or manual)
            sPath = Path.GetDirectoryName(_AlternatePath)
        End If
        ' Joins with a backslash. For example, an AlternatePath of \My Documents\x.xml gives \My
        ' Documents\CMSMSIni.xml.
        xmlFile = sPath & "\" & fn & XML
    End Sub

End Class
#End Region
