' STAND-IN: the maker's updater "DBExpose Update.exe" and its update server cannot be had here.
' DBExpose starts it from Help > Check For Update with /checknow (C_AppCodes.CheckForUpdate). This
' stand-in only shows what it was asked and that no update service is reachable; it checks,
' downloads and installs nothing.
Module M_Update

    Sub Main(ByVal Args() As String)
        MessageBox.Show("Asked: DBExpose Update " & String.Join(" ", Args) & vbCrLf & vbCrLf &
                        "No update service is reachable, so no update was looked for." & vbCrLf &
                        "(This is a stand-in for the DBExpose updater.)",
                        "DBExpose Update", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Module
