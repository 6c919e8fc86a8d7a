Imports belrivio
Imports lorvabex
Imports tgs_bubblesort

''' <summary>
''' The string, list view and sort rules the program rests on.
''' </summary>
Public Class RulesTests

    <Fact>
    Public Sub StringsAddAndRemoveTheFolderSeparator()
        Dim oStrings As New C_Strings
        ' AddChar appends the character only when the string does not already end with it.
        Assert.Equal("/usr/share\", oStrings.AddChar("/usr/share", "\"))
        Assert.Equal("/usr/share\", oStrings.AddChar("/usr/share\", "\"))
        ' RemoveTrailingChar strips every repeated trailing copy. A string made only of that
        ' character comes back empty.
        Assert.Equal("/out", oStrings.RemoveTrailingChar("/out\\\", "\"))
        Assert.Equal("", oStrings.RemoveTrailingChar("\\", "\"))
    End Sub

    <Fact>
    Public Sub ReplaceStringReplacesEachTargetOnceAtEitherEndToo()
        Dim oStrings As New C_Strings
        Assert.Equal("a+b", oStrings.ReplaceString("a--b", "--", "+"))
        ' Targets at the very start and end are replaced as well. A string with no match, as in
        ' the "a-b" case, is returned unchanged.
        Assert.Equal("+a+", oStrings.ReplaceString("--a--", "--", "+"))
        Assert.Equal(";a;", oStrings.ReplaceString(",a,", ",", ";"))
        Assert.Equal("a-b", oStrings.ReplaceString("a-b", "--", "+"))
        Assert.Equal("<b>", oStrings.ConvertMarkupChar("&lt;b&gt;"))
        ' The expected "<" shows that "&amp;" is turned into "&" and the resulting "&lt;" is then
        ' decoded too.
        Assert.Equal("<", oStrings.ConvertMarkupChar("&amp;lt;"))
    End Sub

    <Fact>
    Public Sub QuotesComeBackAndLineFeedsStay()
        Dim oStrings As New C_Strings
        Dim sText As String = "Say ""hi""" & vbLf & "it's" & vbCrLf
        ' The round trip must restore double quotes, the apostrophe, the lone LF and the CRLF
        ' exactly.
        Assert.Equal(sText, oStrings.ReinsertQuotes(oStrings.RemoveQuotes(sText)))
        Assert.Equal("a" & vbLf & "b", oStrings.ReinsertQuotes("a" & vbLf & "b"))
    End Sub

    <Fact>
    Public Sub ListviewChecksUnchecksAndFillsTheResizedColumn()
        Dim oList As New ListView With {.CheckBoxes = True, .View = View.Details, .Width = 300}
        oList.Columns.Add("Name", 100)
        oList.Columns.Add("Type", 80)
        oList.Items.Add("Orders")
        oList.Items.Add("Customers")
        Dim oListview As New C_Listview

        ' Both calls act on every item, checked or not.
        oListview.CheckAll(oList, False)
        Assert.True(oList.Items.Cast(Of ListViewItem).All(Function(i) i.Checked))
        oListview.UncheckAll(oList, False)
        Assert.True(oList.Items.Cast(Of ListViewItem).All(Function(i) Not i.Checked))

        oListview.ResizeColumn(oList, 0)
        ' Column 0 takes the list width left after the other columns, minus 22: 300 - 80 - 22 =
        ' 198.
        Assert.Equal(300 - 80 - 22, oList.Columns(0).Width)
    End Sub

    <Fact>
    Public Sub SortOrdersTheKeysAndCarriesTheItems()
        Dim sKeys() As String = {"orders", "customers", "b", "a"}
        Dim sItems() As String = {"Orders", "customers", "B", "a"}
        ' The items differ in case from their keys, so the result shows items moving with their
        ' keys rather than being sorted themselves.
        Call New C_String_Sort_ASC().Sort(sKeys, sItems, True)
        Assert.Equal({"a", "b", "customers", "orders"}, sKeys)
        Assert.Equal({"a", "B", "customers", "Orders"}, sItems)
    End Sub

End Class
