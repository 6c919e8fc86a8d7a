Imports tgs_stringbuilder
Imports torvirix
Imports cyrovik
Imports ralritia


Partial Public Class F_MDIMain
	Inherits System.Windows.Forms.Form

#Region " Members "

#End Region

#Region " DBMS to Class Methods "

#Region " ... MS Access "

	''' <summary>
	''' Writes one VB class per checked Access table into a single file; each class holds name
	''' constants plus read-only TableName and column name properties.
	''' </summary>
	Private Sub Publish_Access_to_VB_Class( _
	 ByVal FilePath As String)

		Dim RegionStmts As Boolean
		' Only Checked and Unchecked are mapped; Indeterminate leaves RegionStmts at its default
		' of False.
		Select Case AppINIValues.VBCRegionStatements
			Case CheckState.Checked : RegionStmts = True
			Case CheckState.Unchecked : RegionStmts = False
		End Select

		Dim oDB As C_DBIO_Access

		' File.CreateText overwrites an existing file, so each run replaces the whole output.
		sw = IO.File.CreateText(FilePath)
		Me.Initialize_VB_Class()

		Dim strTableName As String = ""
		' The table name is the first column of the list view; only the checked items are exported,
		' whether selected or not.
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text

			oDB = New C_DBIO_Access(Me.txtAccess_DatabasePath.Text, Me.txtAccess_Password.Text)
			' Only the column names are used, so reading a single row keeps the query small.
			oDB.SQLTop = 1
			oDB.DatabaseTableName(True) = strTableName
			If oDB.PopulateDataTable(True) Then
				'---Print the Class header and Table name, ColumNames, constants
				sw.WriteLine("Public Class " & Me.txtVBCClassesPrefix.Text & strTableName.Replace(" ", "_"))
				If RegionStmts Then
					sw.WriteLine(RegionStatement("Members"))
				Else
					sw.WriteLine()
				End If

				sw.WriteLine(Constant_VB_Statement(Me.txtVBCTablePrefix.Text, strTableName, "", ""))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					sw.WriteLine(Constant_VB_Statement(Me.txtVBCColumnPrefix.Text, oDB.TableColumnNames(x), strTableName, ""))
				Next
				If RegionStmts Then
					Me.AddEndRegion()
				Else
					sw.WriteLine()
				End If

				'---Write the Table Name Property
				Me.VBTableNameProperty(Me.txtVBCTablePrefix.Text & strTableName.Replace(" ", "_").ToUpper, RegionStmts)

				'---Print the ColumNames Properties
				If RegionStmts Then sw.WriteLine(RegionStatement("... Column Names"))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					' The table argument is the prefix plus the upper-cased table name with spaces
					' replaced, e.g. prefix "TBL_" and "Order Details" give TBL_ORDER_DETAILS.
					VBColumnNameProperty(Me.txtVBCColumnPrefix.Text & strTableName.Replace(" ", "_").ToUpper, oDB.TableColumnNames(x))
				Next
				If RegionStmts Then Me.AddEndRegion()

				' Closes the "Properties" region that VBTableNameProperty opens and leaves open, so
				' the Members, Properties and Column Names regions nest and all end before "End
				' Class".
				If RegionStmts Then Me.AddEndRegion()

				sw.WriteLine("End Class")
			End If	'---End of actually making the files
			oDB = Nothing
		Next	'---Tables

		sw.Close()
		sw = Nothing

	End Sub

	''' <summary>
	''' Writes one module for all checked tables holding only constants, with one region per table
	''' when regions are enabled.
	''' </summary>
	Private Sub Publish_Access_to_VB_Module( _
	 ByVal ModuleName As String, _
	 ByVal FilePath As String)

		Dim RegionStmts As Boolean
		Select Case AppINIValues.VBMRegionStatements
			Case CheckState.Checked : RegionStmts = True
			Case CheckState.Unchecked : RegionStmts = False
		End Select

		Dim oDB As C_DBIO_Access

		sw = IO.File.CreateText(FilePath)
		sw.WriteLine("Module " & ModuleName)
		' With regions on, the first table's region line follows the header directly; without them
		' a blank line separates the header from the constants.
		If Not RegionStmts Then sw.WriteLine()

		Dim strTableName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text				'---Retrieve just the table name

			oDB = New C_DBIO_Access(Me.txtAccess_DatabasePath.Text, Me.txtAccess_Password.Text)
			oDB.SQLTop = 1
			oDB.DatabaseTableName(True) = strTableName
			If oDB.PopulateDataTable(True) Then
				If RegionStmts Then sw.WriteLine(RegionStatement(strTableName.Replace(" ", "_")))

				sw.WriteLine(Constant_VB_Statement(Me.txtVBMTablePrefix.Text, strTableName, "", ""))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					sw.WriteLine(Constant_VB_Statement(Me.txtVBMColumnPrefix.Text, oDB.TableColumnNames(x), strTableName.Replace(" ", "_"), ""))
				Next
				' Either closes the table's region or leaves a blank line before the next table.
				If RegionStmts Then Me.AddEndRegion() Else sw.WriteLine()
			End If	'---Populate the data table
			oDB = Nothing
		Next

		sw.WriteLine("End Module")
		sw.Close()
		sw = Nothing

	End Sub

#End Region

#Region " ... MS SQL "

	''' <summary>
	''' Same layout as the VB class but in C#: one class per table, constants followed by read-only
	''' properties.
	''' </summary>
	Private Sub Publish_SQL_to_CS_Class( _
	 ByVal FilePath As String, _
	 ByVal ConnectionString As String)

		sw = IO.File.CreateText(FilePath)
		Me.Initialize_CS_Class()

		Dim strTableName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text

			Dim oDB As C_DBIO_SQL = New C_DBIO_SQL(ConnectionString)
			oDB.SQLTop = 1
			oDB.DatabaseTableName(True) = strTableName
			If oDB.PopulateDataTable(True) Then
				'---Print the Class header and Table name, ColumNames, constants
				sw.WriteLine("    class " & Me.txtCSCClassesPrefix.Text & strTableName.Replace(" ", "_"))
				sw.WriteLine("    {")

				sw.WriteLine(Constant_CS_Statement(Me.txtCSCTablePrefix.Text, strTableName, strTableName))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					sw.WriteLine(Constant_CS_Statement(Me.txtCSCColumnPrefix.Text, oDB.TableColumnNames(x), oDB.TableColumnNames(x)))
				Next
				sw.WriteLine()

				'---Write the Table Name Property
				Me.CSTableNameProperty(Me.txtCSCTablePrefix.Text, strTableName)
				sw.WriteLine()

				'---Print the ColumNames Properties
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					Me.CSColumnNameProperty(Me.txtCSCColumnPrefix.Text, oDB.TableColumnNames(x).Replace(" ", "_"))
				Next

				' Writes the four-space-indented brace that closes this table's class.
				Dim oMySB As New C_StringBuilder()
				With oMySB
					.AppendString("    ")
					.AppendString("}")
					sw.WriteLine(.FullText)
				End With
				oMySB = Nothing
			End If	'---End of actually making the files
			oDB = Nothing
		Next	'---Tables

		' Closes the outer block that stays open after the last class.
		sw.WriteLine("}")
		sw.Close()
		sw = Nothing

	End Sub

	Private Sub Publish_SQL_to_VB_Class( _
	 ByVal FilePath As String, _
	 ByVal ConnectionString As String)

		Dim RegionStmts As Boolean
		Select Case AppINIValues.VBCRegionStatements
			Case CheckState.Checked : RegionStmts = True
			Case CheckState.Unchecked : RegionStmts = False
		End Select

		sw = IO.File.CreateText(FilePath)
		Me.Initialize_VB_Class()

		Dim strTableName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text

			Dim oDB As C_DBIO_SQL = New C_DBIO_SQL(ConnectionString)
			oDB.SQLTop = 1
			oDB.DatabaseTableName(True) = strTableName
			If oDB.PopulateDataTable(True) Then
				'---Print the Class header and Table name, ColumNames, constants
				sw.WriteLine("Public Class " & Me.txtVBCClassesPrefix.Text & strTableName.Replace(" ", "_"))
				If RegionStmts Then
					sw.WriteLine(RegionStatement("Members"))
				Else
					sw.WriteLine()
				End If

				sw.WriteLine(Constant_VB_Statement(Me.txtVBCTablePrefix.Text, strTableName, "", ""))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					sw.WriteLine(Constant_VB_Statement(Me.txtVBCColumnPrefix.Text, oDB.TableColumnNames(x), strTableName, ""))
				Next
				If RegionStmts Then
					Me.AddEndRegion()
				Else
					sw.WriteLine()
				End If

				'---Write the Table Name Property
				Me.VBTableNameProperty(Me.txtVBCTablePrefix.Text & strTableName.Replace(" ", "_").ToUpper, RegionStmts)

				'---Print the ColumNames Properties
				If RegionStmts Then sw.WriteLine(RegionStatement("... Column Names"))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					VBColumnNameProperty(Me.txtVBCColumnPrefix.Text & strTableName.Replace(" ", "_").ToUpper, oDB.TableColumnNames(x))
				Next
				If RegionStmts Then Me.AddEndRegion()

				If RegionStmts Then Me.AddEndRegion()

				sw.WriteLine("End Class")
			End If	'---End of actually making the files
			oDB = Nothing
		Next	'---Tables

		sw.Close()
		sw = Nothing

	End Sub

	Private Sub Publish_SQL_to_VB_Module( _
	 ByVal ModuleName As String, _
	 ByVal FilePath As String, _
	 ByVal ConnectionString As String)

		Dim RegionStmts As Boolean
		Select Case AppINIValues.VBMRegionStatements
			Case CheckState.Checked : RegionStmts = True
			Case CheckState.Unchecked : RegionStmts = False
		End Select

		sw = IO.File.CreateText(FilePath)
		sw.WriteLine("Module " & ModuleName)
		If Not RegionStmts Then sw.WriteLine()

		Dim strTableName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text				'---Retrieve just the table name

			Dim oDB As C_DBIO_SQL = New C_DBIO_SQL(ConnectionString)
			oDB.SQLTop = 1
			oDB.DatabaseTableName(True) = strTableName
			If oDB.PopulateDataTable(True) Then
				If RegionStmts Then sw.WriteLine(RegionStatement(strTableName.Replace(" ", "_")))

				sw.WriteLine(Constant_VB_Statement(Me.txtVBMTablePrefix.Text, strTableName, "", ""))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					sw.WriteLine(Constant_VB_Statement(Me.txtVBMColumnPrefix.Text, oDB.TableColumnNames(x), strTableName.Replace(" ", "_"), ""))
				Next
				If RegionStmts Then Me.AddEndRegion() Else sw.WriteLine()
			End If	'---Populate the data table
		Next

		sw.WriteLine("End Module")
		sw.Close()
		sw = Nothing

	End Sub

#End Region

#Region " ... MySQL "

	Private Sub Publish_MySQL_to_CS_Class( _
	 ByVal FilePath As String)

		sw = IO.File.CreateText(FilePath)
		Me.Initialize_CS_Class()

		Dim strTableName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text

			' SelectedItem must be set; with no database chosen, ToString on Nothing throws a
			' NullReferenceException. A new C_DBIO_MYSQL object is built for each table from the current
			' form fields.
			Dim oDB As C_DBIO_MYSQL = New C_DBIO_MYSQL(Me.txtMySQL_Server.Text, Me.cmbMySQL_Databases.SelectedItem.ToString, Me.txtMySQL_UserID.Text, Me.txtMySQL_Password.Text)
			oDB.SQLLimit = 1
			oDB.DatabaseTableName(True) = strTableName
			If oDB.PopulateDataTable(True) Then
				'---Print the Class header and Table name, ColumNames, constants
				sw.WriteLine("    class " & Me.txtCSCClassesPrefix.Text & strTableName.Replace(" ", "_"))
				sw.WriteLine("    {")

				sw.WriteLine(Constant_CS_Statement(Me.txtCSCTablePrefix.Text, strTableName, strTableName))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					sw.WriteLine(Constant_CS_Statement(Me.txtCSCColumnPrefix.Text, oDB.TableColumnNames(x), oDB.TableColumnNames(x)))
				Next
				sw.WriteLine()

				'---Write the Table Name Property
				Me.CSTableNameProperty(Me.txtCSCTablePrefix.Text, strTableName)
				sw.WriteLine()

				'---Print the ColumNames Properties
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					Me.CSColumnNameProperty(Me.txtCSCColumnPrefix.Text, oDB.TableColumnNames(x).Replace(" ", "_"))
				Next

				Dim oMySB As New C_StringBuilder()
				With oMySB
					.AppendString("    ")
					.AppendString("}")
					sw.WriteLine(.FullText)
				End With
				oMySB = Nothing
			End If	'---End of actually making the files
			oDB = Nothing
		Next	'---Tables

		sw.WriteLine("}")
		sw.Close()
		sw = Nothing

	End Sub

	Private Sub Publish_MySQL_to_VB_Class( _
	 ByVal FilePath As String)

		Dim RegionStmts As Boolean
		Select Case AppINIValues.VBCRegionStatements
			Case CheckState.Checked : RegionStmts = True
			Case CheckState.Unchecked : RegionStmts = False
		End Select

		sw = IO.File.CreateText(FilePath)
		Me.Initialize_VB_Class()

		Dim strTableName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text

			Dim oDB As C_DBIO_MYSQL = New C_DBIO_MYSQL(Me.txtMySQL_Server.Text, Me.cmbMySQL_Databases.SelectedItem.ToString, Me.txtMySQL_UserID.Text, Me.txtMySQL_Password.Text)
			oDB.SQLLimit = 1
			oDB.DatabaseTableName(True) = strTableName
			If oDB.PopulateDataTable(True) Then
				'---Print the Class header and Table name, ColumNames, constants
				sw.WriteLine("Public Class " & Me.txtVBCClassesPrefix.Text & strTableName.Replace(" ", "_"))
				If RegionStmts Then
					sw.WriteLine(RegionStatement("Members"))
				Else
					sw.WriteLine()
				End If

				sw.WriteLine(Constant_VB_Statement(Me.txtVBCTablePrefix.Text, strTableName, "", ""))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					sw.WriteLine(Constant_VB_Statement(Me.txtVBCColumnPrefix.Text, oDB.TableColumnNames(x), strTableName, ""))
				Next
				If RegionStmts Then
					Me.AddEndRegion()
				Else
					sw.WriteLine()
				End If

				'---Write the Table Name Property
				Me.VBTableNameProperty(Me.txtVBCTablePrefix.Text & strTableName.Replace(" ", "_").ToUpper, RegionStmts)

				'---Print the ColumNames Properties
				If RegionStmts Then sw.WriteLine(RegionStatement("... Column Names"))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					VBColumnNameProperty(Me.txtVBCColumnPrefix.Text & strTableName.Replace(" ", "_").ToUpper, oDB.TableColumnNames(x))
				Next
				If RegionStmts Then Me.AddEndRegion()

				If RegionStmts Then Me.AddEndRegion()

				sw.WriteLine("End Class")
			End If	'---End of actually making the files
			oDB = Nothing
		Next	'---Tables

		sw.Close()
		sw = Nothing

	End Sub

	Private Sub Publish_MySQL_to_VB_Module( _
	 ByVal ModuleName As String, _
	 ByVal FilePath As String)

		Dim RegionStmts As Boolean
		Select Case AppINIValues.VBMRegionStatements
			Case CheckState.Checked : RegionStmts = True
			Case CheckState.Unchecked : RegionStmts = False
		End Select

		sw = IO.File.CreateText(FilePath)
		sw.WriteLine("Module " & ModuleName)
		If Not RegionStmts Then sw.WriteLine()

		Dim strTableName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text				'---Retrieve just the table name

			Dim oDB As C_DBIO_MYSQL = New C_DBIO_MYSQL(Me.txtMySQL_Server.Text, Me.cmbMySQL_Databases.SelectedItem.ToString, Me.txtMySQL_UserID.Text, Me.txtMySQL_Password.Text)
			oDB.SQLLimit = 1		'-- Need to do limit to write the constants out faster
			oDB.DatabaseTableName(True) = strTableName
			If oDB.PopulateDataTable(True) Then
				If RegionStmts Then sw.WriteLine(RegionStatement(strTableName.Replace(" ", "_")))

				sw.WriteLine(Constant_VB_Statement(Me.txtVBMTablePrefix.Text, strTableName, "", ""))
				For x As Integer = 0 To oDB.TableColumnNames.GetUpperBound(0)
					sw.WriteLine(Constant_VB_Statement(Me.txtVBMColumnPrefix.Text, oDB.TableColumnNames(x), strTableName.Replace(" ", "_"), ""))
				Next
				If RegionStmts Then Me.AddEndRegion() Else sw.WriteLine()
			End If	'---Populate the data table
		Next

		sw.WriteLine("End Module")
		sw.Close()
		sw = Nothing

	End Sub

#End Region

#Region " ... dBase "

	''' <summary>
	''' Columns come from dBaseGetColumns for each file rather than from a query, so no row limit is
	''' set.
	''' </summary>
	Private Sub Publish_dBase_to_CS_Class( _
	 ByVal FilePath As String)

		sw = IO.File.CreateText(FilePath)
		Me.Initialize_CS_Class()

		Dim strTableName As String = ""
		Dim strClassName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text
			Dim sCols As String() = dBaseGetColumns(strTableName)
			' An empty column array has an upper bound of -1, so a file with no columns gets no
			' class.
			If sCols.GetUpperBound(0) >= 0 Then
				' Drops the last four characters, the file extension, then turns remaining spaces
				' and dots into underscores, e.g. "Old Orders.v2.dbf" becomes "OLD_ORDERS_V2". A
				' name shorter than four characters makes Substring throw.
				strClassName = strTableName.Substring(0, strTableName.Length - 4).ToUpper
				strClassName = strClassName.Replace(" ", "_")
				strClassName = strClassName.Replace(".", "_")

				'---Print the Class header and Table name, ColumNames, constants
				sw.WriteLine("    class " & Me.txtCSCClassesPrefix.Text & strClassName)
				sw.WriteLine("    {")

				sw.WriteLine(Constant_CS_Statement(Me.txtCSCTablePrefix.Text, strClassName, strTableName.Replace(" ", "_")))
				For x As Integer = 0 To sCols.GetUpperBound(0)
					sw.WriteLine(Constant_CS_Statement(Me.txtCSCColumnPrefix.Text, sCols(x), sCols(x)))
				Next
				sw.WriteLine()

				'---Write the Table Name Property
				Me.CSTableNameProperty(Me.txtCSCTablePrefix.Text, strClassName)
				sw.WriteLine()

				'---Print the ColumNames Properties
				For x As Integer = 0 To sCols.GetUpperBound(0)
					Me.CSColumnNameProperty(Me.txtCSCColumnPrefix.Text, sCols(x).Replace(" ", "_"))
				Next
				Dim oMySB As New C_StringBuilder()
				With oMySB
					.AppendString("    ")
					.AppendString("}")
					sw.WriteLine(.FullText)
				End With
				oMySB = Nothing
			End If	'---End of actually making the files
		Next	'---Tables

		sw.WriteLine("}")
		sw.Close()
		sw = Nothing

	End Sub

	Private Sub Publish_dBase_to_VB_Class( _
	 ByVal FilePath As String)

		Dim RegionStmts As Boolean
		Select Case AppINIValues.VBCRegionStatements
			Case CheckState.Checked : RegionStmts = True
			Case CheckState.Unchecked : RegionStmts = False
		End Select

		sw = IO.File.CreateText(FilePath)
		Me.Initialize_VB_Class()

		Dim strTableName As String = ""
		Dim strClassName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text
			Dim sCols As String() = dBaseGetColumns(strTableName)
			If sCols.GetUpperBound(0) >= 0 Then
				' Same extension strip as the C# path but without upper-casing, e.g. "Old
				' Orders.dbf" becomes "Old_Orders".
				strClassName = strTableName.Substring(0, strTableName.Length - 4)
				strClassName = strClassName.Replace(" ", "_")
				strClassName = strClassName.Replace(".", "_")

				'---Print the Class header and Table name, ColumNames, constants
				sw.WriteLine("Public Class " & Me.txtVBCClassesPrefix.Text & strClassName)
				If RegionStmts Then
					sw.WriteLine(RegionStatement("Members"))
				Else
					sw.WriteLine()
				End If

				sw.WriteLine(Constant_VB_Statement(Me.txtVBCTablePrefix.Text, strTableName, strClassName, strTableName))
				For x As Integer = 0 To sCols.GetUpperBound(0)
					sw.WriteLine(Constant_VB_Statement(Me.txtVBCColumnPrefix.Text, sCols(x), strClassName, ""))
				Next
				If RegionStmts Then
					Me.AddEndRegion()
				Else
					sw.WriteLine()
				End If

				'---Write the Table Name Property
				Me.VBTableNameProperty(Me.txtVBCTablePrefix.Text & strClassName, RegionStmts)

				'---Print the ColumNames Properties
				If RegionStmts Then sw.WriteLine(RegionStatement("... Column Names"))
				For x As Integer = 0 To sCols.GetUpperBound(0)
					' Upper-cased here but not for the table name property; VB identifiers are
					' case-insensitive, so the generated references resolve either way.
					VBColumnNameProperty(Me.txtVBCColumnPrefix.Text & strClassName.ToUpper, sCols(x))
				Next
				If RegionStmts Then Me.AddEndRegion()

				If RegionStmts Then Me.AddEndRegion()

				sw.WriteLine("End Class")
			End If	'---End of actually making the files
		Next	'---Tables

		sw.Close()
		sw = Nothing

	End Sub

	''' <summary>
	''' One region or blank-line block per file; the constants use the class name derived by
	''' stripping the extension.
	''' </summary>
	Private Sub Publish_dBase_to_VB_Module( _
	 ByVal ModuleName As String, _
	 ByVal FilePath As String)

		Dim RegionStmts As Boolean
		Select Case AppINIValues.VBMRegionStatements
			Case CheckState.Checked : RegionStmts = True
			Case CheckState.Unchecked : RegionStmts = False
		End Select

		sw = IO.File.CreateText(FilePath)
		sw.WriteLine("Module " & ModuleName)
		If Not RegionStmts Then sw.WriteLine()

		Dim strTableName As String = ""
		Dim strClassName As String = ""
		For Each lvi As ListViewItem In Me.lvwTables.CheckedItems	'---For each checked table in the table list view
			strTableName = lvi.SubItems.Item(0).Text
			Dim sCols As String() = dBaseGetColumns(strTableName)
			If sCols.GetUpperBound(0) >= 0 Then
				strClassName = strTableName.Substring(0, strTableName.Length - 4)
				strClassName = strClassName.Replace(" ", "_")
				strClassName = strClassName.Replace(".", "_")

				' The region is named from the raw file name with its extension, e.g. #Region "
				' orders.dbf ".
				If RegionStmts Then sw.WriteLine(RegionStatement(strTableName))
				sw.WriteLine(Constant_VB_Statement(Me.txtVBMTablePrefix.Text, strTableName, strClassName, strTableName))
				For x As Integer = 0 To sCols.GetUpperBound(0)
					sw.WriteLine(Constant_VB_Statement(Me.txtVBMColumnPrefix.Text, sCols(x), strClassName, ""))
				Next
				If RegionStmts Then Me.AddEndRegion() Else sw.WriteLine()

			End If	'---End of actually making the files
		Next	'---Tables

		sw.WriteLine("End Module")
		sw.Close()
		sw = Nothing

	End Sub

#End Region

#End Region

#Region " Common Methods "

	''' <summary>
	''' Puts a space inside each quote, e.g. "Members" gives #Region " Members ", matching the
	''' region style of this file.
	''' </summary>
	Private Function RegionStatement( _
	 ByVal TableName As String) As String

		Dim oMySB As New C_StringBuilder

		With oMySB
			.AppendString("#Region ")
			.AppendString(Chr(34))
			.AppendString(" ")
			.AppendString(TableName)
			.AppendString(" ")
			.AppendString(Chr(34))
			Return .FullText
		End With

	End Function

	Private Sub VBColumnNameProperty( _
	 ByVal TableName As String, _
	 ByVal ColumnName As String)

		' Spaces are not allowed in identifiers, so "Ship Date" becomes the property name suffix
		' Ship_Date.
		ColumnName = ColumnName.Replace(" ", "_")

		sw.WriteLine("    Public ReadOnly Property " & AppINIValues.VBColumnPropertyPrefix & ColumnName & " As String")
		sw.WriteLine("        Get")
		' The returned identifier is TableName & "_" & the upper-cased column, e.g. TableName
		' "TBL_ORDERS" and column "Ship Date" give TBL_ORDERS_SHIP_DATE, so the generated code
		' compiles only if a constant with exactly that name exists in the class.
		sw.WriteLine("            Return " & TableName & "_" & ColumnName.ToUpper)
		sw.WriteLine("        End Get")
		sw.WriteLine("    End Property")

	End Sub

	Private Sub VBTableNameProperty( _
	 ByVal TableName As String, _
	 ByVal RegionStmts As Boolean)

		' Opens two regions but closes only the inner "... Table Name" one at the end; the caller
		' closes "Properties" after the column name properties.
		If RegionStmts Then
			sw.WriteLine(RegionStatement("Properties"))
			sw.WriteLine(RegionStatement("... Table Name"))
		End If

		sw.WriteLine("    Public ReadOnly Property TableName As String")
		sw.WriteLine("        Get")
		sw.WriteLine("            Return " & TableName)
		sw.WriteLine("        End Get")
		sw.WriteLine("    End Property")

		If RegionStmts Then Me.AddEndRegion()

	End Sub

#End Region

End Class
