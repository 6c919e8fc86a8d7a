Imports System.IO

''' <summary>
''' The program's settings, kept as Name=Value lines in the plain text file gtApp_INI_Path. A
''' missing file or key gives the start value set in ReadINI.
''' </summary>
Friend Structure S_App_INI

    ''' <summary>
    ''' WriteINI saves each Friend field here under its own name, and ReadINI looks each one up by a
    ''' matching string, so a renamed or added field needs its ReadINI line changed too, or its
    ''' saved value falls back to the start value.
    ''' </summary>
    Friend WindowTop As Integer
    Friend WindowLeft As Integer
    Friend WindowHeight As Integer
    Friend WindowWidth As Integer
    Friend WindowMaximized As Boolean
    Friend TablesPanelWidth As Integer
    Friend OutputPanelWidth As Integer
    Friend LastDBTabIndex As Integer
    Friend LastOutputTabIndex As Integer
    Friend Print As CheckState

    Friend HidePasswords As CheckState
    Friend RememberAccessPassword As CheckState
    Friend RememberSQLPassword As CheckState
    Friend RememberMySQLPassword As CheckState
    Friend CSColumnPropertyPrefix As String
    Friend VBColumnPropertyPrefix As String

    ''' <summary>
    ''' The options dialog blanks AccessPassword, SQLPassword and MySQLPassword when their Remember
    ''' box is unchecked; otherwise they are saved as they stand.
    ''' </summary>
    Friend AccessDatabasePath As String
    Friend AccessPassword As String
    Friend SQLServer As String
    Friend SQLDatabase As String
    Friend SQLUserID As String
    Friend SQLPassword As String
    Friend SQLCS_ConnectionString As String
    Friend MySQLServer As String
    Friend MySQLUserID As String
    Friend MySQLPassword As String
    Friend dBaseFolder As String

    Friend VBMFilename As String
    Friend VBMModuleName As String
    Friend VBMFolder As String
    Friend VBMTablePrefix As String
    Friend VBMColumnPrefix As String
    Friend VBMScopeIndex As Integer
    Friend VBMRegionStatements As CheckState
    Friend VBMHeaderLine As String

    Friend VBCFilename As String
    Friend VBCFolder As String
    Friend VBCClassPrefix As String
    Friend VBCTablePrefix As String
    Friend VBCColumnPrefix As String
    Friend VBCRegionStatements As CheckState
    Friend VBCHeaderLine As String

    Friend CSCFilename As String
    Friend CSCFolder As String
    Friend CSCClassPrefix As String
    Friend CSCTablePrefix As String
    Friend CSCColumnPrefix As String
    Friend CSCNamespace As String
    Friend CSCHeaderLine As String

    ''' <summary>
    ''' Makes sure the settings folder exists, then loads the file (if any) over the start values.
    ''' </summary>
    Friend Sub ReadINI()

        ' Creating the folder first lets WriteINI later write the file without a missing-folder
        ' error; CreateDirectory does nothing when the folder already exists.
        Directory.CreateDirectory(Path.GetDirectoryName(gtApp_INI_Path))

        ' Names are matched case-sensitively, since the dictionary uses the default string
        ' comparer.
        Dim oValues As New Dictionary(Of String, String)
        If File.Exists(gtApp_INI_Path) Then
            For Each sLine As String In File.ReadAllLines(gtApp_INI_Path)
                ' Splitting at the first '=' lets a value itself hold '=':
                ' "SQLCS_ConnectionString=Server=a;Database=b" gives the name
                ' SQLCS_ConnectionString and the value Server=a;Database=b.
                Dim iEquals As Integer = sLine.IndexOf("="c)
                ' Lines with no '=' or starting with one are skipped, and a repeated name keeps
                ' its last value. Spaces are not trimmed, so "WindowTop = 10" is stored under
                ' "WindowTop " and never found.
                If iEquals > 0 Then oValues(sLine.Substring(0, iEquals)) = sLine.Substring(iEquals + 1)
            Next
        End If

        ' The start values are the designer's window size and panel widths.
        WindowTop = ReadValue(oValues, "WindowTop", 50)
        WindowLeft = ReadValue(oValues, "WindowLeft", 50)
        WindowHeight = ReadValue(oValues, "WindowHeight", 492)
        WindowWidth = ReadValue(oValues, "WindowWidth", 756)
        ' T is inferred from the start value, here Boolean; WriteINI writes True or False, which
        ' Convert.ChangeType reads back.
        WindowMaximized = ReadValue(oValues, "WindowMaximized", False)
        TablesPanelWidth = ReadValue(oValues, "TablesPanelWidth", 180)
        OutputPanelWidth = ReadValue(oValues, "OutputPanelWidth", 419)
        LastDBTabIndex = ReadValue(oValues, "LastDBTabIndex", 0)
        LastOutputTabIndex = ReadValue(oValues, "LastOutputTabIndex", 0)
        ' Enum fields are saved as their integer, e.g. CheckState.Checked as 1, and read back
        ' through the enum branch of ReadValue.
        Print = ReadValue(oValues, "Print", CheckState.Unchecked)

        HidePasswords = ReadValue(oValues, "HidePasswords", CheckState.Checked)
        RememberAccessPassword = ReadValue(oValues, "RememberAccessPassword", CheckState.Unchecked)
        RememberSQLPassword = ReadValue(oValues, "RememberSQLPassword", CheckState.Unchecked)
        RememberMySQLPassword = ReadValue(oValues, "RememberMySQLPassword", CheckState.Unchecked)
        ' The "Col" start values meet the options dialog's rule that neither prefix is empty; a
        ' saved line such as "CSColumnPropertyPrefix=" still loads as an empty string.
        CSColumnPropertyPrefix = ReadValue(oValues, "CSColumnPropertyPrefix", "Col")
        VBColumnPropertyPrefix = ReadValue(oValues, "VBColumnPropertyPrefix", "Col")

        AccessDatabasePath = ReadValue(oValues, "AccessDatabasePath", "")
        AccessPassword = ReadValue(oValues, "AccessPassword", "")
        SQLServer = ReadValue(oValues, "SQLServer", "")
        SQLDatabase = ReadValue(oValues, "SQLDatabase", "")
        SQLUserID = ReadValue(oValues, "SQLUserID", "")
        SQLPassword = ReadValue(oValues, "SQLPassword", "")
        SQLCS_ConnectionString = ReadValue(oValues, "SQLCS_ConnectionString", "")
        MySQLServer = ReadValue(oValues, "MySQLServer", "")
        MySQLUserID = ReadValue(oValues, "MySQLUserID", "")
        MySQLPassword = ReadValue(oValues, "MySQLPassword", "")
        dBaseFolder = ReadValue(oValues, "dBaseFolder", "")

        VBMFilename = ReadValue(oValues, "VBMFilename", "")
        VBMModuleName = ReadValue(oValues, "VBMModuleName", "")
        VBMFolder = ReadValue(oValues, "VBMFolder", "")
        VBMTablePrefix = ReadValue(oValues, "VBMTablePrefix", "")
        VBMColumnPrefix = ReadValue(oValues, "VBMColumnPrefix", "")
        VBMScopeIndex = ReadValue(oValues, "VBMScopeIndex", 0)
        VBMRegionStatements = ReadValue(oValues, "VBMRegionStatements", CheckState.Unchecked)
        VBMHeaderLine = ReadValue(oValues, "VBMHeaderLine", "")

        VBCFilename = ReadValue(oValues, "VBCFilename", "")
        VBCFolder = ReadValue(oValues, "VBCFolder", "")
        VBCClassPrefix = ReadValue(oValues, "VBCClassPrefix", "")
        VBCTablePrefix = ReadValue(oValues, "VBCTablePrefix", "")
        VBCColumnPrefix = ReadValue(oValues, "VBCColumnPrefix", "")
        VBCRegionStatements = ReadValue(oValues, "VBCRegionStatements", CheckState.Unchecked)
        VBCHeaderLine = ReadValue(oValues, "VBCHeaderLine", "")

        CSCFilename = ReadValue(oValues, "CSCFilename", "")
        CSCFolder = ReadValue(oValues, "CSCFolder", "")
        CSCClassPrefix = ReadValue(oValues, "CSCClassPrefix", "")
        CSCTablePrefix = ReadValue(oValues, "CSCTablePrefix", "")
        CSCColumnPrefix = ReadValue(oValues, "CSCColumnPrefix", "")
        CSCNamespace = ReadValue(oValues, "CSCNamespace", "")
        CSCHeaderLine = ReadValue(oValues, "CSCHeaderLine", "")

    End Sub

    ''' <summary>
    ''' Writes every setting to gtApp_INI_Path, one Name=Value line each.
    ''' </summary>
    Friend Sub WriteINI()

        Dim oLines As New List(Of String)
        ' Reflection counts Friend fields as non-public, so this picks up the fields declared
        ' above. The order it returns them in does not matter, because ReadINI looks values up by
        ' name.
        For Each oField As Reflection.FieldInfo In GetType(S_App_INI).GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Dim oValue As Object = oField.GetValue(Me)
            ' Converting to the integer keeps the file in the form ReadValue parses, e.g. 1
            ' instead of Checked.
            If TypeOf oValue Is [Enum] Then oValue = CInt(oValue)
            ' A string field that is still Nothing, as before ReadINI has run, is written with an
            ' empty value.
            oLines.Add(oField.Name & "=" & If(oValue Is Nothing, "", oValue.ToString))
        Next
        ' The whole file is replaced, so lines whose name matches no field are not kept.
        File.WriteAllLines(gtApp_INI_Path, oLines)

    End Sub

    ''' <summary>
    ''' Returns StartValue whenever the name is absent or its text fails to convert, so every field
    ''' gets a usable value even from a partial file.
    ''' </summary>
    Private Shared Function ReadValue(Of T)(ByVal Values As Dictionary(Of String, String), ByVal Name As String, ByVal StartValue As T) As T
        Dim sValue As String = Nothing
        If Not Values.TryGetValue(Name, sValue) Then Return StartValue
        Try
            ' Enums go through the integer that WriteINI writes, since Convert.ChangeType does not
            ' turn a string into an enum.
            If GetType(T).IsEnum Then Return CType([Enum].ToObject(GetType(T), CInt(sValue)), T)
            Return CType(Convert.ChangeType(sValue, GetType(T)), T)
        Catch ex As FormatException
            ' An empty or non-numeric value for an Integer or Boolean field ends here;
            ' "WindowTop=" or "WindowTop=abc" both yield 50.
            Return StartValue
        End Try
    End Function

End Structure
