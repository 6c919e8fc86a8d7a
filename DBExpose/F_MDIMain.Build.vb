' Builds source files that expose database table and column names as string constants and
' properties, and finds column names for dBase tables. Each Build routine checks the form's
' inputs, saves them to AppINIValues and writes the INI file, then picks a Publish routine from
' the selected tab and can print the result afterwards. The Publish, Initialize, property and
' AddEndRegion routines all write through the shared field sw. sw must be opened with
' File.CreateText before they run and closed once the file is finished. dBaseGetColumns gets dBase
' columns over ODBC and falls back to reading the file bytes directly through dBaseTryII.
Imports DBExpose.M_Common
Imports System.Drawing
Imports System.Data
Imports System.Data.Odbc

Imports System.IO

Imports tgs_stringbuilder
Imports lorvabex
Imports belrivio
Imports tgs_folders_and_files
Imports ixsanor
Imports torvirix

Partial Public Class F_MDIMain
	Inherits System.Windows.Forms.Form

#Region "Properties"
	''' <summary>
	''' Connects through the dBase ODBC driver, using the folder textbox as Dbq, and opens a "Select
	''' *" reader just to read its field names. If the connection fails, the error is shown and an
	''' empty array comes back. If the reader fails, dBaseTryII is tried instead. An empty array
	''' from that also shows an error and returns empty.
	''' </summary>
	Friend Function dBaseGetColumns(ByVal TableName As String) As String()
		Dim blankStringArray As String() = {}

		' Setting the function name gives a default result, so every Exit Function below returns
		' an empty array rather than Nothing.
		dBaseGetColumns = blankStringArray
		Dim ConnString As String = ""
		Dim odbcConnection As OdbcConnection
		Dim SB As New C_StringBuilder
		SB.AppendString("Driver={Microsoft dBASE Driver (*.dbf)};")
		SB.AppendString("DriverID=277;")
		SB.AppendString("Dbq=")
		SB.AppendString(txtdBase_DatabaseFolder.Text)
		SB.AppendString(";")
		ConnString = SB.FullText

		Try
			odbcConnection = New OdbcConnection(ConnString)
			odbcConnection.Open()
		Catch ex As Exception
			SB.Clear()
			SB.AppendString("Connection to dBase file failed")
			SB.AppendString(ControlChars.NewLine)
			SB.AppendString(ControlChars.NewLine)
			SB.AppendString("Error: ")
			SB.AppendString(ex.Message)
			DisplayError(SB.FullText, "Error", False)
			Exit Function
		End Try

		Dim SQLString As String = ""
		SB.Clear()
		SB.AppendString("Select * From ")
		SB.AppendString("[")
		' TableName is taken as a file name with a four-character extension, so "CUST.DBF" becomes
		' "Select * From [CUST];". TableName therefore needs at least four characters.
		SB.AppendString(TableName.Substring(0, TableName.Length - 4))
		SB.AppendString("]")
		SB.AppendString(";")
		SQLString = SB.FullText

		Dim odbcDataReader As OdbcDataReader = Nothing
		Try
			Dim cmd As New OdbcCommand(SQLString, odbcConnection)
			odbcDataReader = cmd.ExecuteReader()
		Catch ex As Exception
			Dim AltColumns() As String = dBaseTryII(TableName)
			' GetUpperBound(0) of an empty array is -1, so a negative bound means the fallback
			' found no names.
			Dim TestBound As Integer = AltColumns.GetUpperBound(0)
			If TestBound < 0 Then
				SB.Clear()
				SB.AppendString("Unable to instantiate a dBase reader object")
				SB.AppendString(ControlChars.NewLine)
				SB.AppendString(ControlChars.NewLine)
				SB.AppendString("Error: ")
				SB.AppendString(ex.Message)
				DisplayError(SB.FullText, "Error", False)
			Else
				dBaseGetColumns = AltColumns
			End If

			' The early exit skips the Close calls at the end, so the connection is closed here.
			odbcConnection.Close()
			Exit Function
		End Try

		' The array is sized from FieldCount, so no rows are read, only the schema.
		Dim columnNames() As String = New String(odbcDataReader.FieldCount - 1) {}
		For i As Integer = 0 To odbcDataReader.FieldCount - 1
			columnNames(i) = odbcDataReader.GetName(i)
		Next i
		odbcDataReader.Close()
		odbcConnection.Close()

		Return columnNames
	End Function
	''' <summary>
	''' Appends to lvwColumns without clearing it first, so callers clear it when needed
	''' (ClearTableControls does). An empty result runs the loop 0 To -1, which adds nothing.
	''' </summary>
	Private Sub dBaseListColumns(ByVal TableName As String)
		Dim ColumnNames() As String = dBaseGetColumns(TableName)

		For i As Integer = 0 To ColumnNames.GetUpperBound(0)
			Dim ListViewItem As New ListViewItem
			ListViewItem.Text = ColumnNames(i)
			lvwColumns.Items.Add(ListViewItem)
			ListViewItem = Nothing
		Next
	End Sub
	''' <summary>
	''' Reads the start of the file as up to 32 rows of 16 bytes. In each row it skips the first 8
	''' bytes and turns the other 8 into characters, dropping zero bytes. Each non-blank row becomes
	''' one name. The first blank row ends the scan, so at most 32 names come back.
	''' </summary>
	Private Function dBaseTryII(ByVal TableName As String) As String()


		Dim fstream As FileStream = Nothing

		Dim aryColumnNames() As String
		Dim blankStringArray As String() = {}

		Dim s As String = ""
		Dim col As String = ""
		Dim boundVal As Integer = -1
		aryColumnNames = blankStringArray

		Try
			' The path is the folder textbox plus "\" plus TableName, so the folder text should
			' not end with a backslash.
			fstream = File.OpenRead(txtdBase_DatabaseFolder.Text & "\" & TableName)
			For row As Integer = 0 To 31
				col = ""
				For colx As Integer = 0 To 15
					Select Case colx
						Case 0 To 7
							fstream.ReadByte()
						Case Else
							s = fstream.ReadByte.ToString
							' Bytes read as 0 are padding, not part of the name, and are left out.
							If s <> "0" Then
								col &= Chr(CInt(s))
							End If
					End Select
				Next
				' A row that trims to nothing means there are no more names.
				If col.Trim.Length > 0 Then
					boundVal += 1
					' ReDim Preserve grows the array by one slot for each name found, keeping
					' earlier names.
					ReDim Preserve aryColumnNames(boundVal)
					aryColumnNames(boundVal) = col
				Else
					Exit For
				End If
			Next
		Catch ex As Exception
			' Any read error throws away names already gathered and returns an empty array.
			aryColumnNames = blankStringArray
		Finally
			' Finally closes the stream whether the read succeeded or failed.
			If fstream IsNot Nothing Then fstream.Close()
		End Try

		Return aryColumnNames
	End Function
#End Region

	Private Sub CheckAllTables()

		'Checks all checkBoxes in the Tables listview
		'----------------------------------------------------------------------------------------------------
		Dim C_Listview As New C_Listview
		C_Listview.CheckAll(lvwTables, True)
		lvwTables.Focus()
	End Sub
	''' <summary>
	''' Empties both list views so that the next listing starts fresh.
	''' </summary>
	Private Sub ClearTableControls()
		lvwTables.Items.Clear()
		lvwColumns.Items.Clear()

	End Sub
	Private Sub UncheckAllTables()

		'UnChecks all checkBoxes in the Tables listview
		'----------------------------------------------------------------------------------------------------
		Dim C_Listview As New C_Listview
		C_Listview.UncheckAll(lvwTables, True)
		lvwTables.Focus()
	End Sub
	'----------------------------------------------------------------------------------------------------
	Private Sub AddEndRegion()
		' Writes to sw, so it may only be called while a Publish routine has the output file open.
		sw.WriteLine("#End Region")
	End Sub
#Region "Build"
	''' <summary>
	''' Checks run in a fixed order: file name, non-blank folder, FolderOK (which may create the
	''' folder), then namespace. FileOK then may delete an existing file. Each failure focuses the
	''' matching control and exits before any settings are saved or any file is written.
	''' </summary>
	Private Sub BuildCSharpClass()
		If Not ValidName(txtCSCFilename.Text, True, "Name for File", "Name Error") Then
			txtCSCFilename.Focus()
			Exit Sub
		End If
		If txtCSCFolder.TextLength <= 0 Then
			Dim errMssg As String = "A Folder is required"
			DisplayOops(errMssg, False, "")
			txtCSCFolder.Focus()
			Exit Sub
		End If
		Dim Folder As String = txtCSCFolder.Text
		' FolderOK takes Folder ByRef and removes a trailing backslash. AddChar then adds exactly
		' one back, so "C:\Out\" with "Data" becomes "C:\Out\Data.cs".
		If Not FolderOK(Folder) Then
			txtCSCFolder.Focus()
			Exit Sub
		End If
		If Not ValidName(txtCSCNamespace.Text, True, "Namespace", "Name Error") Then
			txtCSCNamespace.Focus()
			Exit Sub
		End If

		Dim F As String = txtCSCFilename.Text
		' EndsWith is case-sensitive, so "Data.CS" becomes "Data.CS.cs".
		If Not F.EndsWith(".cs") Then
			F &= ".cs"
		End If

		Dim C_Strings As New C_Strings
		Dim SB As New C_StringBuilder
		Dim FilePath As String = ""
		SB.AppendString(C_Strings.AddChar(Folder, "\"))
		SB.AppendString(F)
		FilePath = SB.FullText
		C_Strings = Nothing
		SB = Nothing

		' On True the old file has already been deleted, or there was none, so the Publish routine
		' always creates a fresh file.
		If Not FileOK(FilePath) Then
			txtCSCFolder.Focus()
			Exit Sub
		End If

		AppINIValues.CSCFilename = txtCSCFilename.Text
		AppINIValues.CSCFolder = txtCSCFolder.Text
		AppINIValues.CSCClassPrefix = txtCSCClassesPrefix.Text
		AppINIValues.CSCTablePrefix = txtCSCTablePrefix.Text
		AppINIValues.CSCColumnPrefix = txtCSCColumnPrefix.Text
		AppINIValues.CSCNamespace = txtCSCNamespace.Text

		' Settings are saved before generation, so they persist even if publishing fails.
		AppINIValues.WriteINI()

		TurnOnHourglass()
		' Refresh repaints the form and cursor before the long-running publish begins.
		Me.Refresh()
		Dim DBType As String = ""
		' Tabs are matched by caption. If no caption matches, no file is written, DBType stays
		' empty, and PrintFile later reports the file as not found.
		Select Case tabDB.SelectedTab.Text
			Case tpgAccess.Text
				DBType = "Access"
				Publish_Access_to_CS_Class(FilePath)
			Case tpgSQL.Text
				DBType = "SQL"
				' The SQL tab uses the SQLConnString value, while the connection-string tab passes
				' the textbox text through unchanged.
				Publish_SQL_to_CS_Class(FilePath, SQLConnString)
			Case tpgSQLConnStr.Text
				DBType = "SQL"
				Publish_SQL_to_CS_Class(FilePath, txtSQLConnStr_ConnectionString.Text)
			Case tpgMySQL.Text
				DBType = "MySQL"
				Publish_MySQL_to_CS_Class(FilePath)
			Case tpgdBase.Text
				DBType = "dBase"
				Publish_dBase_to_CS_Class(FilePath)
		End Select
		TurnOnArrow()
		If chkPrint.Checked Then
			Dim DoPrint As Boolean = True
			Dim Hdr As String = ""
			' InputBox returns an empty string both on Cancel and on blank input, so both cases
			' lead to the "Continue with print?" prompt.
			Hdr = InputBox("Enter optional 3rd header line", "DBExpose", AppINIValues.CSCHeaderLine)
			If Hdr.Length <= 0 Then
				If MessageBox.Show("Continue with print?", "DBExpose", MessageBoxButtons.YesNo, _
				   MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
					DoPrint = False
				End If
			End If
			Me.Refresh()
			If DoPrint Then
				' The INI file is rewritten only when the header changed. A confirmed blank header
				' replaces the stored one.
				If Hdr <> AppINIValues.CSCHeaderLine Then
					AppINIValues.CSCHeaderLine = Hdr
					AppINIValues.WriteINI()
				End If
				PrintFile(FilePath, Hdr, "C# Class", DBType)
			End If
		End If
		txtCSCFilename.Focus()
	End Sub
	''' <summary>
	''' Follows the same flow as BuildCSharpClass, but with a .vb extension and no namespace check.
	''' It also saves the region-statements checkbox state.
	''' </summary>
	Private Sub BuildVBClass()
		If Not ValidName(txtVBCFilename.Text, True, "Name for File", "Name Error") Then
			txtVBCFilename.Focus()
			Exit Sub
		End If
		If txtVBCFolder.TextLength <= 0 Then
			Dim errMssg As String = "A Folder is required"
			DisplayOops(errMssg, False, "")
			txtVBCFolder.Focus()
			Exit Sub
		End If
		Dim Folder As String = txtVBCFolder.Text
		If Not FolderOK(Folder) Then
			txtVBCFolder.Focus()
			Exit Sub
		End If

		Dim F As String = txtVBCFilename.Text
		If Not F.EndsWith(".vb") Then
			F &= ".vb"
		End If

		Dim C_Strings As New C_Strings
		Dim SB As New C_StringBuilder
		Dim FilePath As String = ""
		SB.AppendString(C_Strings.AddChar(Folder, "\"))
		SB.AppendString(F)
		FilePath = SB.FullText
		C_Strings = Nothing
		SB = Nothing

		If Not FileOK(FilePath) Then
			txtVBCFolder.Focus()
			Exit Sub
		End If

		AppINIValues.VBCFilename = txtVBCFilename.Text
		AppINIValues.VBCFolder = txtVBCFolder.Text
		AppINIValues.VBCClassPrefix = txtVBCClassesPrefix.Text
		AppINIValues.VBCTablePrefix = txtVBCTablePrefix.Text
		AppINIValues.VBCColumnPrefix = txtVBCColumnPrefix.Text
		' Stores the CheckState value rather than a Boolean, so the indeterminate state is kept as
		' well.
		AppINIValues.VBCRegionStatements = chkVBCRegionStatements.CheckState

		AppINIValues.WriteINI()

		TurnOnHourglass()
		Me.Refresh()
		Dim DBType As String = ""
		Select Case tabDB.SelectedTab.Text
			Case tpgAccess.Text
				DBType = "Access"
				Publish_Access_to_VB_Class(FilePath)
			Case tpgSQL.Text
				DBType = "SQL"
				Publish_SQL_to_VB_Class(FilePath, SQLConnString)
			Case tpgSQLConnStr.Text
				DBType = "SQL"
				Publish_SQL_to_VB_Class(FilePath, txtSQLConnStr_ConnectionString.Text)
			Case tpgMySQL.Text
				DBType = "MySQL"
				Publish_MySQL_to_VB_Class(FilePath)
			Case tpgdBase.Text
				DBType = "dBase"
				Publish_dBase_to_VB_Class(FilePath)
		End Select
		TurnOnArrow()
		If chkPrint.Checked Then
			Dim DoPrint As Boolean = True
			Dim Hdr As String = ""
			Hdr = InputBox("Enter optional 3rd header line", "DBExpose", AppINIValues.VBCHeaderLine)
			If Hdr.Length <= 0 Then
				If MessageBox.Show("Continue with print?", "DBExpose", MessageBoxButtons.YesNo, _
				   MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
					DoPrint = False
				End If
			End If
			Me.Refresh()
			If DoPrint Then
				If Hdr <> AppINIValues.VBCHeaderLine Then
					AppINIValues.VBCHeaderLine = Hdr
					AppINIValues.WriteINI()
				End If
				PrintFile(FilePath, Hdr, "VB Class", DBType)
			End If
		End If
		txtVBCFilename.Focus()
	End Sub
	''' <summary>
	''' Like BuildVBClass, but it also validates the module name and saves a scope choice. The
	''' module name is passed to every Publish routine.
	''' </summary>
	Private Sub BuildVBModule()
		If Not ValidName(txtVBMFilename.Text, True, "Name for File", "Name Error") Then
			txtVBMFilename.Focus()
			Exit Sub
		End If
		If Not ValidName(txtVBMModuleName.Text, True, "Name for Module", "Name Error") Then
			txtVBMModuleName.Focus()
			Exit Sub
		End If
		If txtVBMFolder.TextLength <= 0 Then
			Dim errMssg As String = "A Folder is required"
			DisplayOops(errMssg, False, "")
			txtVBMFolder.Focus()
			Exit Sub
		End If
		Dim Folder As String = txtVBMFolder.Text
		If Not FolderOK(Folder) Then
			txtVBMFolder.Focus()
			Exit Sub
		End If

		Dim F As String = txtVBMFilename.Text
		If Not F.EndsWith(".vb") Then
			F &= ".vb"
		End If

		Dim C_Strings As New C_Strings
		Dim SB As New C_StringBuilder
		Dim FilePath As String = ""
		SB.AppendString(C_Strings.AddChar(Folder, "\"))
		SB.AppendString(F)
		FilePath = SB.FullText
		C_Strings = Nothing
		SB = Nothing

		If Not FileOK(FilePath) Then
			txtVBMFolder.Focus()
			Exit Sub
		End If

		AppINIValues.VBMFilename = txtVBMFilename.Text
		AppINIValues.VBMModuleName = txtVBMModuleName.Text
		AppINIValues.VBMFolder = txtVBMFolder.Text
		AppINIValues.VBMTablePrefix = txtVBMTablePrefix.Text
		AppINIValues.VBMColumnPrefix = txtVBMColumnPrefix.Text
		' The scope index is stored before publishing because Constant_VB_Statement reads
		' AppINIValues.VBMScopeIndex: 0 is Public, 1 is Private, 2 is Friend.
		If rdoVBMPublic.Checked Then
			AppINIValues.VBMScopeIndex = 0
		Else
			If rdoVBMPrivate.Checked Then
				AppINIValues.VBMScopeIndex = 1
			Else
				AppINIValues.VBMScopeIndex = 2
			End If
		End If
		AppINIValues.VBMRegionStatements = chkVBMRegionStatements.CheckState

		AppINIValues.WriteINI()

		'------------------------------------------------------------


		TurnOnHourglass()
		Me.Refresh()

		Dim DBType As String = ""
		Select Case tabDB.SelectedTab.Text
			Case tpgAccess.Text
				DBType = "Access"
				Publish_Access_to_VB_Module(txtVBMModuleName.Text, FilePath)
			Case tpgSQL.Text
				DBType = "SQL"
				Publish_SQL_to_VB_Module(txtVBMModuleName.Text, FilePath, SQLConnString)
			Case tpgSQLConnStr.Text
				DBType = "SQL"
				Publish_SQL_to_VB_Module(txtVBMModuleName.Text, FilePath, txtSQLConnStr_ConnectionString.Text)
			Case tpgMySQL.Text
				DBType = "MySQL"
				Publish_MySQL_to_VB_Module(txtVBMModuleName.Text, FilePath)
			Case tpgdBase.Text
				DBType = "dBase"
				Publish_dBase_to_VB_Module(txtVBMModuleName.Text, FilePath)
		End Select

		TurnOnArrow()
		If chkPrint.Checked Then
			Dim DoPrint As Boolean = True
			Dim Hdr As String = ""
			Hdr = InputBox("Enter optional 3rd header line", "DBExpose", AppINIValues.VBMHeaderLine)
			If Hdr.Length <= 0 Then
				If MessageBox.Show("Continue with print?", "DBExpose", MessageBoxButtons.YesNo, _
				   MessageBoxIcon.Question) = DialogResult.No Then
					DoPrint = False
				End If
			End If
			Me.Refresh()
			If DoPrint Then
				If Hdr <> AppINIValues.VBMHeaderLine Then
					AppINIValues.VBMHeaderLine = Hdr
					AppINIValues.WriteINI()
				End If
				PrintFile(FilePath, Hdr, "VB Module", DBType)
			End If
		End If
		txtVBMFilename.Focus()
	End Sub
#End Region
#Region "Write"
	''' <summary>
	''' Only the identifier has spaces replaced, and the quoted value keeps them. Prefix "col_" with
	''' "First Name" gives `        private string col_First_Name = "First Name";`.
	''' </summary>
	Private Function Constant_CS_Statement(ByVal ConstantPrefix As String, ByVal VariableName As String, ByVal ConstantName As String) As String
		Dim SB As New C_StringBuilder
		With SB
			.AppendString("        private string ")
			.AppendString(ConstantPrefix)
			.AppendString(VariableName.Replace(" ", "_"))
			.AppendString(" = ")
			.AppendString(ControlChars.Quote)
			.AppendString(ConstantName)
			.AppendString(ControlChars.Quote)
			.AppendString(";")
			Constant_CS_Statement = .FullText
		End With
		SB = Nothing
	End Function
	''' <summary>
	''' The identifier is the prefix, then the upper-cased table, "_", then the upper-cased
	''' constant. Prefix "c", table "Order Items", constant "Unit Price" gives `    Public Const
	''' cORDER_ITEMS_UNIT_PRICE As String = "Unit Price"`. With dBaseName set, the identifier stops
	''' after the table and the value is dBaseName. An empty TableName gives prefix plus constant. A
	''' scope index outside 0 to 2 writes no scope keyword.
	''' </summary>
	Private Function Constant_VB_Statement(ByVal ConstantPrefix As String, ByVal ConstantName As String, ByVal TableName As String, _
   Optional ByVal dBaseName As String = "") As String

		'Creates the Statement used to create constant variables
		'----------------------------------------------------------------------------------------------------
		Dim SB As New C_StringBuilder
		With SB
			.AppendString("    ")
			Select Case AppINIValues.VBMScopeIndex
				Case 0 : .AppendString("Public")
				Case 1 : .AppendString("Private")
				Case 2 : .AppendString("Friend")
			End Select
			.AppendString(" Const ")


			.AppendString(ConstantPrefix)
			If TableName.Length > 0 Then
				.AppendString(TableName.Replace(" ", "_").ToUpper)
				If dBaseName.Length <= 0 Then
					.AppendString("_")
				End If
			End If
			If dBaseName.Length <= 0 Then
				.AppendString(ConstantName.Replace(" ", "_").ToUpper)
			End If

			.AppendString(" As String = ")
			.AppendString(ControlChars.Quote)
			If dBaseName.Length <= 0 Then
				.AppendString(ConstantName)
			Else
				.AppendString(dBaseName)
			End If
			.AppendString(ControlChars.Quote)
			Constant_VB_Statement = .FullText
		End With
	End Function
	''' <summary>
	''' Writes a read-only property named CSColumnPropertyPrefix plus ColumnName, whose getter
	''' returns ColumnNamePrefix plus ColumnName. ColumnName must already have spaces replaced so
	''' that it matches the field written by Constant_CS_Statement.
	''' </summary>
	Private Sub CSColumnNameProperty(ByVal ColumnNamePrefix As String, ByVal ColumnName As String)

		'Creates the property for column names
		'----------------------------------------------------------------------------------------------------
		Dim SB As New C_StringBuilder
		With SB
			.AppendString("        public string ")
			.AppendString(AppINIValues.CSColumnPropertyPrefix)
			.AppendString(ColumnName)
			sw.WriteLine(.FullText)
			.Clear()
			.AppendString("        ")
			.AppendString("{")
			.AppendString(" get ")
			.AppendString("{")
			.AppendString("return ")
			.AppendString(ColumnNamePrefix)
			.AppendString(ColumnName)
			.AppendString(";")
			.AppendString(" ")
			.AppendString("}")
			.AppendString(" ")
			.AppendString("}")
			sw.WriteLine(.FullText)
		End With
	End Sub
	''' <summary>
	''' The property is always called TableName. Its getter returns the same identifier that
	''' Constant_CS_Statement builds for the table field, with spaces turned into underscores.
	''' </summary>
	Private Sub CSTableNameProperty(ByVal TableNamePrefix As String, ByVal TableName As String)

		'Returns the TableName
		'----------------------------------------------------------------------------------------------------

		sw.WriteLine("        public string TableName")
		Dim SB As New C_StringBuilder
		With SB
			.AppendString("        ")
			.AppendString("{")
			.AppendString(" get ")
			.AppendString("{")
			.AppendString("return ")
			.AppendString(TableNamePrefix)
			.AppendString(TableName.Replace(" ", "_"))
			.AppendString(";")
			.AppendString(" ")
			.AppendString("}")
			.AppendString(" ")
			.AppendString("}")
			sw.WriteLine(.FullText)
		End With
		SB = Nothing
	End Sub
#End Region
#Region "Validate"
	''' <summary>
	''' Returns True when no file exists or the existing one was deleted. It returns False when the
	''' user declines or deletion fails. The default button is No, so pressing Enter keeps the file.
	''' </summary>
	Private Function FileOK(ByVal FilePath As String) As Boolean

		'Deletes a file
		'----------------------------------------------------------------------------------------------------
		If File.Exists(FilePath) Then
			Dim SB As New C_StringBuilder
			With SB
				.AppendString("The file ")
				.AppendString(FilePath)
				.AppendString(" already exists")
				.AppendString(ControlChars.NewLine)
				.AppendString(ControlChars.NewLine)
				.AppendString("OK to overwrite?")
				If MessageBox.Show(.FullText, "Name for File", MessageBoxButtons.YesNo, _
				   MessageBoxIcon.Question, _
				   MessageBoxDefaultButton.Button2) = DialogResult.No Then
					' Exit Function returns the Boolean default, False.
					Exit Function
				End If
			End With
			Try
				File.Delete(FilePath)
			Catch ex As Exception
				With SB
					.Clear()
					.AppendString("Unable to delete the existing file")
					.AppendString(ControlChars.NewLine)
					.AppendString(ControlChars.NewLine)
					.AppendString("Error: ")
					.AppendString(ex.Message)
					DisplayError(.FullText, "Error", False)
				End With
				Exit Function
			End Try
		End If
		Return True
	End Function
	''' <summary>
	''' Because FolderPath is ByRef, the trailing backslash is also removed from the caller's
	''' variable. A missing folder is created only after the user agrees. Declining, or a failure to
	''' create it, returns False.
	''' </summary>
	Private Function FolderOK(ByRef FolderPath As String) As Boolean

		'Adds a folder path if required
		'----------------------------------------------------------------------------------------------------
		Dim C_Strings As New C_Strings
		FolderPath = C_Strings.RemoveTrailingChar(FolderPath, "\")
		C_Strings = Nothing
		Dim FE As New C_FolderExists(FolderPath, False)
		If Not (FE.FolderExists) Then
			Dim SB As New C_StringBuilder
			With SB
				.AppendString("The Folder path does not exist")
				.AppendString(ControlChars.NewLine)
				.AppendString(ControlChars.NewLine)
				.AppendString("Add the complete Folder path?")
				If MessageBox.Show(.FullText, "Folder path", MessageBoxButtons.YesNo, _
				   MessageBoxIcon.Question, _
				   MessageBoxDefaultButton.Button2) = DialogResult.No Then
					Exit Function
				End If
			End With
			If Not FE.CreatePath Then
				With SB
					.Clear()
					.AppendString("Unable to create the Folder path")
					.AppendString(ControlChars.NewLine)
					.AppendString(ControlChars.NewLine)
					.AppendString("Error: ")
					.AppendString(FE.CreatePathError)
					DisplayError(.FullText, "Error", False)
				End With
				Exit Function
			End If
		End If
		Return True
	End Function
	''' <summary>
	''' Opens the namespace with "{", and the Publish routine must write the closing "}". Spaces in
	''' the namespace become underscores so that it stays a valid identifier.
	''' </summary>
	Private Sub Initialize_CS_Class()
		sw.WriteLine("using System;")
		Dim SB As New C_StringBuilder
		With SB
			.AppendString("namespace ")
			.AppendString(txtCSCNamespace.Text.Replace(" ", "_"))
			sw.WriteLine(.FullText)
		End With
		SB = Nothing
		sw.WriteLine("{")
	End Sub
	Private Sub Initialize_VB_Class()

		'Writes the beginning statements for a VB.Net Class
		'----------------------------------------------------------------------------------------------------
		sw.WriteLine("Imports Microsoft.VisualBasic")
	End Sub
#End Region
#Region "Print"
	''' <summary>
	''' Loads the generated file into an off-screen TextBox with a monospaced font and hands it to
	''' C_Print_Source. The header holds "DBExpose", a line such as "VB Module Exposing MySQL
	''' Database", the optional header line, and the time and date. A missing file shows an error
	''' and prints nothing.
	''' </summary>
	Private Sub PrintFile(ByVal FilePath As String, ByVal HeaderLine As String, ByVal FileType As String, _
	  ByVal DBType As String)
		'Prints a file
		'----------------------------------------------------------------------------------------------------
		Dim SB As New C_StringBuilder
		If Not File.Exists(FilePath) Then
			With SB
				.AppendString("Output file ")
				.AppendString(FilePath)
				.AppendString(" not found")
				DisplayError(.FullText, "Error", False)
			End With
			lvwTables.Focus()
			Exit Sub
		End If

		Dim fnt As Font = New Font("Courier New", 8.25F, FontStyle.Regular)
		Dim TextBx As New System.Windows.Forms.TextBox
		TextBx.Font = fnt
		fnt = Nothing
		' The whole file is read into memory and the reader disposed before printing starts, so
		' the file is not held open while printing.
		Dim oSR As StreamReader = File.OpenText(FilePath)
		TextBx.Text = oSR.ReadToEnd
		oSR.Dispose()

		Dim PS As New C_Print_Source(TextBx)
		With SB
			.AppendString("DBExpose")
			.AppendString(ControlChars.NewLine)
			.AppendString(FileType)
			.AppendString(" Exposing ")
			.AppendString(DBType)
			.AppendString(" Database")
			If HeaderLine.Length > 0 Then
				.AppendString(ControlChars.NewLine)
				.AppendString(HeaderLine)
			End If
			.AppendString(ControlChars.NewLine)
			.AppendString(Now.ToShortTimeString)
			.AppendString(" ")
			.AppendString(Now.ToShortDateString)
			.AppendString(ControlChars.NewLine)
			PS.HeaderText = .FullText
		End With
		Dim P As New Print_Window
		P.Go(PS)

	End Sub

#End Region
#Region "Publish"

	''' <summary>
	''' Creates the file and assigns it to sw, overwriting anything at that path, then writes the
	''' namespace. Each checked table becomes a class with its table field and one field per column,
	''' then the TableName property and one property per column. A table whose PopulateDataTable
	''' returns False is skipped with no message.
	''' </summary>
	Private Sub Publish_Access_to_CS_Class(ByVal FilePath As String)
		sw = File.CreateText(FilePath)
		Initialize_CS_Class()

		Dim TableName As String = ""
		' Only the checked items in lvwTables are written.
		For Each LVI As ListViewItem In lvwTables.CheckedItems
			TableName = LVI.SubItems(0).Text
			' A new access object is built for each table from the path and password textboxes.
			Dim AccessBase As New C_DBIO_Access(txtAccess_DatabasePath.Text, txtAccess_Password.Text)
			AccessBase.SQLTop = 1
			AccessBase.DatabaseTableName = TableName
			If AccessBase.PopulateDataTable Then
				sw.WriteLine("    class " & txtCSCClassesPrefix.Text & TableName.Replace(" ", "_"))
				sw.WriteLine("    {")
				' The table field uses the table name both for the identifier, after the prefix,
				' and for the quoted value.
				sw.WriteLine(Constant_CS_Statement(txtCSCTablePrefix.Text, TableName, TableName))
				For ColIndex As Integer = 0 To AccessBase.TableColumnNames.GetUpperBound(0)
					sw.WriteLine(Constant_CS_Statement(txtCSCColumnPrefix.Text, _
					AccessBase.TableColumnNames(ColIndex), AccessBase.TableColumnNames(ColIndex)))
				Next ColIndex
				sw.WriteLine()
				CSTableNameProperty(txtCSCTablePrefix.Text, TableName)
				sw.WriteLine()
				For ColIndex As Integer = 0 To AccessBase.TableColumnNames.GetUpperBound(0)
					' Spaces are replaced here so that each property's getter names the same field
					' that Constant_CS_Statement wrote above.
					CSColumnNameProperty(txtCSCColumnPrefix.Text, AccessBase.TableColumnNames(ColIndex).Replace(" ", "_"))
				Next ColIndex
				'Close class
				Dim SB As New C_StringBuilder
				With SB
					.AppendString("    ")
					.AppendString("}")
					sw.WriteLine(.FullText)
				End With
				SB = Nothing
			End If
			AccessBase = Nothing
		Next
		' Closes the namespace opened by Initialize_CS_Class.
		sw.WriteLine("}")
		' Closing sw flushes the written text to disk before PrintFile reads the file back.
		sw.Close()
		sw = Nothing
	End Sub
#End Region

End Class
