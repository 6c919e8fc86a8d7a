' Shows an About box that fills its labels from the application's assembly information when it
' loads and closes on Escape or the close picture. The support link builds a mailto address from
' the clicked part of its label and a subject naming the product and version, then passes it to a
' process-start helper. The website link and the logo picture both hand an address based on the
' website label's text to OpenWebsite, so that label's text has to stay a usable base address.
Imports System.Text

Public Class F_About

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Event Handlers"
    ' ========================================================================================================================================
    '       Form Event Handlers

    ' ========================================================================================================================================

    Private tt As New ToolTip
    ' ========================================================================================================================================
    '       Form Events
    ' ========================================================================================================================================
    Private Sub F_About_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    Private Sub F_About_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        With My.Application.Info
            ' The product label reads as the title followed by the version in parentheses.
            Me.lblProduct.Text = .Title + " (" + .Version.ToString + ")"
            Me.lblCopyright.Text = .Copyright + " All rights reserved."
        End With
    End Sub
    ' ========================================================================================================================================
    '       Form Control Events
    ' ========================================================================================================================================
    Private Sub lnkTechSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTechSupport.LinkClicked
        Dim sProcessStart As String, sbProcessStart As New StringBuilder

        With sbProcessStart
            .Length = 0
            .Append("mailto:")
            ' Only the span marked as the link is taken from the label text, so any other wording
            ' in the label stays out of the address.
            .Append(lnkTechSupport.Text.Substring(e.Link.Start, e.Link.Length))
            .Append("?Subject=")
            .Append(My.Application.Info.Title)
            .Append(" (")
            .Append(My.Application.Info.Version.ToString)
            .Append(")")
            ' The finished string has the form mailto:<linked text>?Subject=<Title> (<Version>).
            sProcessStart = .ToString
        End With
        Call New tgs_launch.C_StartProcess().StartProcess(sProcessStart)
    End Sub
    Private Sub lnkWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWebSite.LinkClicked
        ' The page name is joined to the label text with a slash, so the label text serves as the
        ' site's base address.
        OpenWebsite(Me.lnkWebSite.Text + "/dbexpose.htm")
    End Sub
    Private Sub pic2GS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic2GS.Click
        OpenWebsite(Me.lnkWebSite.Text)
    End Sub
    Private Sub picClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picClose.Click
        Me.Close()
    End Sub
    ' ========================================================================================================================================
#End Region

End Class
