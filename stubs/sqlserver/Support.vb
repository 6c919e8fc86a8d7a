' Helpers of SqlServerStandIn (see Program.vb): byte reading and TDS token writing, result sets
' from SQLite written as TDS rows, and the small T-SQL to SQLite translation.

Option Strict On
Option Explicit On

Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

' Little-endian reader over a received message.
Friend NotInheritable Class Buf
    Public ReadOnly Data As Byte()
    Public Pos As Integer

    Public Sub New(data As Byte())
        Me.Data = data
    End Sub

    Public Function U8() As Byte
        Pos += 1 : Return Data(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(Data, Pos - 2)
    End Function
    Public Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(Data, Pos - 4)
    End Function
    Public Function U32() As UInteger
        Pos += 4 : Return BitConverter.ToUInt32(Data, Pos - 4)
    End Function
    Public Function I64() As Long
        Pos += 8 : Return BitConverter.ToInt64(Data, Pos - 8)
    End Function
    Public Function U64() As ULong
        Pos += 8 : Return BitConverter.ToUInt64(Data, Pos - 8)
    End Function
    Public Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Buffer.BlockCopy(Data, Pos, b, 0, n)
        Pos += n : Return b
    End Function
    Public Function UStr(chars As Integer) As String
        Pos += chars * 2 : Return Encoding.Unicode.GetString(Data, Pos - chars * 2, chars * 2)
    End Function
End Class

' Builds a stream of TDS tokens (little-endian unless said otherwise).
Friend NotInheritable Class Tokens
    Private ReadOnly _ms As New MemoryStream()

    Public Sub U8(v As Integer)
        _ms.WriteByte(CByte(v And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        U8(v) : U8(v >> 8)
    End Sub
    Public Sub U16BE(v As Integer)
        U8(v >> 8) : U8(v)
    End Sub
    Public Sub I32(v As Integer)
        Raw(BitConverter.GetBytes(v))
    End Sub
    Public Sub I64(v As Long)
        Raw(BitConverter.GetBytes(v))
    End Sub
    Public Sub Raw(b As Byte())
        _ms.Write(b, 0, b.Length)
    End Sub
    Public Sub BVarChar(s As String)
        U8(s.Length) : Raw(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVarChar(s As String)
        U16(s.Length) : Raw(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Function ToArray() As Byte()
        Return _ms.ToArray()
    End Function
    Public ReadOnly Property Length As Integer
        Get
            Return CInt(_ms.Length)
        End Get
    End Property

    ' A token with a 2-byte length before its body.
    Public Sub Token(type As Integer, body As Tokens)
        U8(type) : U16(body.Length) : Raw(body.ToArray())
    End Sub

    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Dim b As New Tokens()
        b.U8(type) : b.BVarChar(newValue) : b.BVarChar(oldValue)
        Token(&HE3, b)
    End Sub

    ' ERROR (AA) or INFO (AB).
    Public Sub Message(tokenType As Integer, number As Integer, state As Integer, severity As Integer, text As String)
        Dim b As New Tokens()
        b.I32(number) : b.U8(state) : b.U8(severity) : b.UsVarChar(text)
        b.BVarChar("SqlServerStandIn") : b.BVarChar("") : b.I32(1)
        Token(tokenType, b)
    End Sub

    ' DONE (FD), DONEPROC (FE), DONEINPROC (FF): status, current command, 8-byte row count.
    Public Sub Done(tokenType As Integer, status As Integer, curCmd As Integer, count As Long)
        U8(tokenType) : U16(status) : U16(curCmd) : I64(count)
    End Sub
End Class

' Writes a SQLite result as COLMETADATA (+ TABNAME and COLINFO in browse mode) and ROW tokens.
Friend Module ResultWriter

    Private Enum Kind
        Int4
        Int8
        Float
        Bit
        Dtm
        Text
        TextMax
        Bin
        BinMax
    End Enum

    Public ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}   ' SQL_Latin1_General_CP1_CI_AS
    Private ReadOnly Day0 As New DateTime(1900, 1, 1)

    ' Returns the number of rows written.
    Public Function Write(r As SqliteDataReader, t As Tokens, fmtOnly As Boolean, browse As Boolean) As Long
        Dim n = r.FieldCount
        Dim schema = r.GetSchemaTable()
        Dim rows As New List(Of Object())
        If Not fmtOnly Then
            While r.Read()
                Dim v(n - 1) As Object
                r.GetValues(v)
                rows.Add(v)
            End While
        End If
        Dim info = Function(i As Integer, col As String) As Object
                       Dim v = schema.Rows(i)(col)
                       Return If(v Is DBNull.Value, Nothing, v)
                   End Function
        Dim tables As New List(Of String)
        Dim kinds(n - 1) As Kind
        t.U8(&H81) : t.U16(n)
        For i = 0 To n - 1
            Dim baseTable = CStr(info(i, "BaseTableName"))
            Dim isExpr = String.IsNullOrEmpty(baseTable)
            Dim decl = If(isExpr, Nothing, CStr(info(i, "DataTypeName")))
            kinds(i) = ChooseKind(decl, rows, i)
            Dim identity = Not isExpr AndAlso CBool(If(info(i, "IsAutoIncrement"), False))
            Dim nullable = isExpr OrElse CBool(If(info(i, "AllowDBNull"), True))
            ' Updatable "unknown" (8): SqlClient masks this field with 0x0B, so "read/write" (4) would
            ' read as read-only there and SqlCommandBuilder would leave the column out.
            Dim flags = If(nullable, &H1, 0) Or If(identity, &H10, 0) Or If(isExpr OrElse identity, 0, &H8)
            t.I32(0) : t.U16(flags)
            Select Case kinds(i)
                Case Kind.Int4 : t.U8(&H26) : t.U8(4)
                Case Kind.Int8 : t.U8(&H26) : t.U8(8)
                Case Kind.Float : t.U8(&H6D) : t.U8(8)
                Case Kind.Bit : t.U8(&H68) : t.U8(1)
                Case Kind.Dtm : t.U8(&H6F) : t.U8(8)
                ' Every text column, including ones declared CHAR, VARCHAR or UNIQUEIDENTIFIER, is
                ' described as NVARCHAR(4000) with the one fixed collation, or as NVARCHAR(MAX)
                ' when a value is longer; SQL Server reports each column's declared type and
                ' collation.
                Case Kind.Text : t.U8(&HE7) : t.U16(8000) : t.Raw(Collation)
                Case Kind.TextMax : t.U8(&HE7) : t.U16(&HFFFF) : t.Raw(Collation)
                Case Kind.Bin : t.U8(&HA5) : t.U16(8000)
                Case Kind.BinMax : t.U8(&HA5) : t.U16(&HFFFF)
            End Select
            t.BVarChar(r.GetName(i))
            If Not isExpr AndAlso Not tables.Contains(baseTable) Then tables.Add(baseTable)
        Next
        If browse Then
            ' TABNAME: one-part names; COLINFO: table number, expression/key flags, base column.
            Dim tn As New Tokens()
            For Each name In tables : tn.U8(1) : tn.UsVarChar(name) : Next
            t.Token(&HA4, tn)
            Dim ci As New Tokens()
            For i = 0 To n - 1
                Dim baseTable = CStr(info(i, "BaseTableName"))
                Dim baseColumn = CStr(info(i, "BaseColumnName"))
                Dim isExpr = String.IsNullOrEmpty(baseTable)
                Dim status = If(isExpr, &H4, 0) Or If(CBool(If(info(i, "IsKey"), False)), &H8, 0)
                Dim different = Not isExpr AndAlso baseColumn <> r.GetName(i)
                If different Then status = status Or &H20
                ci.U8(i + 1) : ci.U8(If(isExpr, 0, tables.IndexOf(baseTable) + 1)) : ci.U8(status)
                If different Then ci.BVarChar(baseColumn)
            Next
            t.Token(&HA5, ci)
        End If
        For Each row In rows
            t.U8(&HD1)
            For i = 0 To n - 1
                WriteValue(t, kinds(i), row(i))
            Next
        Next
        Return rows.Count
    End Function

    ' The declared type (if any) decides, unless a stored value does not fit it; then the values do.
    Private Function ChooseKind(decl As String, rows As List(Of Object()), col As Integer) As Kind
        ' The column type comes from a substring match on SQLite's declared type and from the
        ' values actually returned, so the same query can be described as INT or BIGINT, or
        ' NVARCHAR or NVARCHAR(MAX), depending on the rows, whereas SQL Server's metadata depends
        ' only on the schema.
        Dim k As Kind? = Nothing
        Dim d = If(decl, "").ToUpperInvariant()
        If d.Contains("BIGINT") Then
            k = Kind.Int8
        ElseIf d.Contains("INT") Then
            k = Kind.Int4
        ElseIf d.StartsWith("BIT") OrElse d.StartsWith("BOOL") Then
            k = Kind.Bit
        ElseIf d.Contains("CHAR") OrElse d.Contains("CLOB") OrElse d.Contains("TEXT") OrElse d.Contains("UNIQUEIDENTIFIER") Then
            k = Kind.Text
        ElseIf d.Contains("BLOB") OrElse d.Contains("BINARY") OrElse d.Contains("IMAGE") Then
            k = Kind.Bin
        ElseIf d.Contains("DATE") OrElse d = "TIMESTAMP" Then
            k = Kind.Dtm
        ElseIf d <> "" Then
            ' Any other declared type, DECIMAL, NUMERIC and MONEY among them, is reported as
            ' FLOAT, unlike SQL Server, which keeps the exact type.
            k = Kind.Float
        End If
        If k.HasValue AndAlso rows.TrueForAll(Function(r) Fits(k.Value, r(col))) Then Return Widen(k.Value, rows, col)
        ' Inferred from the values: integers, numbers, blobs, else text.
        Dim vals = rows.Select(Function(r) r(col)).Where(Function(v) v IsNot DBNull.Value).ToList()
        If vals.Count > 0 AndAlso vals.TrueForAll(Function(v) TypeOf v Is Long) Then Return Widen(Kind.Int4, rows, col)
        If vals.Count > 0 AndAlso vals.TrueForAll(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then Return Kind.Float
        If vals.Count > 0 AndAlso vals.TrueForAll(Function(v) TypeOf v Is Byte()) Then Return Widen(Kind.Bin, rows, col)
        Return Widen(Kind.Text, rows, col)
    End Function

    Private Function Fits(k As Kind, v As Object) As Boolean
        If v Is DBNull.Value Then Return True
        Select Case k
            Case Kind.Int4, Kind.Int8, Kind.Bit : Return TypeOf v Is Long
            Case Kind.Float : Return TypeOf v Is Long OrElse TypeOf v Is Double
            Case Kind.Dtm : Return TypeOf v Is String AndAlso ParseDate(CStr(v)).HasValue
            Case Kind.Bin : Return TypeOf v Is Byte()
            Case Else : Return True
        End Select
    End Function

    ' INT grows to BIGINT, and (N)VARCHAR/VARBINARY to MAX, when a value needs it.
    Private Function Widen(k As Kind, rows As List(Of Object()), col As Integer) As Kind
        For Each r In rows
            Dim v = r(col)
            If k = Kind.Int4 AndAlso TypeOf v Is Long AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then k = Kind.Int8
            If k = Kind.Text AndAlso v IsNot DBNull.Value AndAlso ToText(v).Length > 4000 Then k = Kind.TextMax
            If k = Kind.Bin AndAlso TypeOf v Is Byte() AndAlso DirectCast(v, Byte()).Length > 8000 Then k = Kind.BinMax
        Next
        Return k
    End Function

    Private Function ParseDate(s As String) As DateTime?
        Dim d As DateTime
        If DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) AndAlso d.Year >= 1753 Then Return d
        Return Nothing
    End Function

    Private Function ToText(v As Object) As String
        If TypeOf v Is Byte() Then Return "0x" & Convert.ToHexString(DirectCast(v, Byte()))
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    Private Sub WriteValue(t As Tokens, k As Kind, v As Object)
        Dim isNull = v Is DBNull.Value
        Select Case k
            Case Kind.Int4, Kind.Int8, Kind.Float, Kind.Bit, Kind.Dtm
                If isNull Then t.U8(0) : Return
                Select Case k
                    Case Kind.Int4 : t.U8(4) : t.I32(CInt(CLng(v)))
                    Case Kind.Int8 : t.U8(8) : t.I64(CLng(v))
                    Case Kind.Float : t.U8(8) : t.Raw(BitConverter.GetBytes(Convert.ToDouble(v, CultureInfo.InvariantCulture)))
                    Case Kind.Bit : t.U8(1) : t.U8(If(CLng(v) <> 0, 1, 0))
                    Case Kind.Dtm
                        ' Days since 1900-01-01, then 1/300 seconds since midnight.
                        Dim d = ParseDate(CStr(v)).Value
                        Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks * 300.0 / 10000000.0))
                        Dim days = CInt((d.Date - Day0).TotalDays)
                        If ticks >= 300L * 86400 Then ticks -= 300L * 86400 : days += 1
                        t.U8(8) : t.I32(days) : t.I32(CInt(ticks))
                End Select
            Case Kind.Text, Kind.Bin
                If isNull Then t.U16(&HFFFF) : Return
                Dim b = If(k = Kind.Bin, DirectCast(v, Byte()), Encoding.Unicode.GetBytes(ToText(v)))
                t.U16(b.Length) : t.Raw(b)
            Case Kind.TextMax, Kind.BinMax
                ' PLP: total length, one chunk, a zero-length terminator.
                If isNull Then t.I64(-1) : Return
                Dim b = If(k = Kind.BinMax, DirectCast(v, Byte()), Encoding.Unicode.GetBytes(ToText(v)))
                t.I64(b.Length)
                If b.Length > 0 Then t.I32(b.Length) : t.Raw(b)
                t.I32(0)
        End Select
    End Sub

End Module

' The little T-SQL that the project sends, turned into SQLite.
Friend Module TSql

    ' Splits a batch at semicolons (and before SET options) and translates each statement: [x] -> "x", N'..' -> '..',
    ' dbo. dropped, comments dropped, SELECT TOP n -> LIMIT n, INFORMATION_SCHEMA.Tables -> sqlite_master.
    Public Function Translate(sql As String, dbName As String) As List(Of String)
        Dim result As New List(Of String)
        Dim sb As New StringBuilder()
        Dim i = 0
        While i < sql.Length
            Dim c = sql(i)
            Dim nxt = If(i + 1 < sql.Length, sql(i + 1), ChrW(0))
            If c = "'"c Then
                Dim j = i + 1
                While j < sql.Length
                    If sql(j) = "'"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then j += 1 Else Exit While
                    End If
                    j += 1
                End While
                sb.Append(sql, i, Math.Min(j + 1, sql.Length) - i)
                i = j + 1
            ElseIf (c = "N"c OrElse c = "n"c) AndAlso nxt = "'"c AndAlso (i = 0 OrElse Not IsWordChar(sql(i - 1))) Then
                i += 1
            ElseIf c = "-"c AndAlso nxt = "-"c Then
                While i < sql.Length AndAlso sql(i) <> ControlChars.Lf : i += 1 : End While
                sb.Append(" "c)
            ElseIf c = "/"c AndAlso nxt = "*"c Then
                Dim j = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(j < 0, sql.Length, j + 2)
                sb.Append(" "c)
            ElseIf c = ";"c Then
                Add(result, sb.ToString(), dbName) : sb.Clear() : i += 1
            ElseIf c = "["c OrElse c = """"c OrElse IsWordChar(c) Then
                Dim name As String
                If c = "["c OrElse c = """"c Then
                    Dim close = If(c = "["c, "]"c, """"c)
                    Dim nb As New StringBuilder()
                    Dim j = i + 1
                    While j < sql.Length
                        If sql(j) = close Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = close Then j += 1 Else Exit While
                        End If
                        nb.Append(sql(j)) : j += 1
                    End While
                    name = nb.ToString() : i = j + 1
                    If Not (String.Equals(name, "dbo", StringComparison.OrdinalIgnoreCase) AndAlso i < sql.Length AndAlso sql(i) = "."c) Then
                        sb.Append(""""c).Append(name.Replace("""", """""")).Append(""""c)
                    Else
                        i += 1
                    End If
                Else
                    Dim j = i
                    While j < sql.Length AndAlso IsWordChar(sql(j)) : j += 1 : End While
                    name = sql.Substring(i, j - i) : i = j
                    ' "SET option ON|OFF" starts a new statement even without a semicolon before it,
                    ' as when SqlClient appends " SET FMTONLY OFF;" to a command for its key info.
                    If String.Equals(name, "SET", StringComparison.OrdinalIgnoreCase) AndAlso SetOption.IsMatch(sql, i) Then
                        Add(result, sb.ToString(), dbName) : sb.Clear()
                    End If
                    ' Only a dbo prefix is removed; any other schema name stays in the text, where
                    ' SQLite reads it as the name of an attached database rather than a schema.
                    If String.Equals(name, "dbo", StringComparison.OrdinalIgnoreCase) AndAlso i < sql.Length AndAlso sql(i) = "."c Then
                        i += 1
                    Else
                        sb.Append(name)
                    End If
                End If
            Else
                sb.Append(c) : i += 1
            End If
        End While
        Add(result, sb.ToString(), dbName)
        Return result
    End Function

    Private ReadOnly SetOption As New Regex("\G\s+\w+\s+(ON|OFF)\b", RegexOptions.IgnoreCase)

    Private Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c OrElse c = "$"c
    End Function

    Private Sub Add(list As List(Of String), statement As String, dbName As String)
        Dim s = statement.Trim()
        If s = "" Then Return
        Dim top = Regex.Match(s, "^(SELECT\s+(?:DISTINCT\s+|ALL\s+)?)TOP\s*(?:\(\s*(\d+)\s*\)|(\d+))\s*", RegexOptions.IgnoreCase)
        If top.Success Then
            s = top.Groups(1).Value & s.Substring(top.Length) & " LIMIT " & top.Groups(2).Value & top.Groups(3).Value
        End If
        ' INFORMATION_SCHEMA.TABLES is answered from sqlite_master with TABLE_SCHEMA always 'dbo',
        ' where SQL Server reports each table's real schema.
        s = Regex.Replace(s, """?\bINFORMATION_SCHEMA""?\s*\.\s*""?TABLES\b""?",
            ("(SELECT '" & dbName.Replace("'", "''") & "' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, " &
            "CASE type WHEN 'view' THEN 'VIEW' ELSE 'BASE TABLE' END AS TABLE_TYPE FROM sqlite_master " &
            "WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite\_%' ESCAPE '\')").Replace("$", "$$"), RegexOptions.IgnoreCase)
        list.Add(s)
    End Sub

    Public Function FirstWord(s As String) As String
        Dim m = Regex.Match(s, "^\(*\s*([A-Za-z]+)")
        Return m.Groups(1).Value.ToUpperInvariant()
    End Function

End Module
