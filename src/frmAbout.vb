' A dialog that shows the program version and an embedded web page, and lets the user change
' language, sound effects, music, extra timer and menu position. The constructor copies the saved
' custom settings into the controls, and Load selects the current language and builds the embedded
' page's address. OK writes the controls back, saves, and reloads languages only when the language
' changed. Cancel and Escape close without saving. The Navigating handler keeps the embedded
' browser on its own site and sends other web links to the default browser.
Imports System.Web

Public Class frmAbout
    Inherits BaseForm

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.LanguageBindingSource.DataSource = AvailableLanguages
        With My.Settings.CustomSettings
            cbSoundEffects.Checked = .SoundEffects
            cbMusic.Checked = .Music
            cbExtraTimer.Checked = .ExtraTimer
            ' The menu position is stored as a Boolean but shown as the text "Top" or "Right"; on
            ' OK any text other than "Top" maps back to False.
            If .TopMenu Then
                cboTopMenu.Text = "Top"
            Else
                cboTopMenu.Text = "Right"
            End If
        End With
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Lng As Language = Me.cboLanguage.SelectedItem
        Dim NewLangID As String = Lng.ID
        ' The old ID is read before the settings are overwritten, so the comparison after Save can
        ' tell whether the language actually changed.
        Dim OldLangID = My.Settings.CustomSettings.CurrentLanguageID
        With My.Settings.CustomSettings
            .CurrentLanguageID = NewLangID
            .SoundEffects = cbSoundEffects.Checked
            .Music = cbMusic.Checked
            ' Timer is always switched on here; no control on this form sets it.
            .Timer = True
            .ExtraTimer = cbExtraTimer.Checked
            If cboTopMenu.Text = "Top" Then .TopMenu = True Else .TopMenu = False
            .Save()
            ' Languages are reloaded only when the chosen ID differs from the saved one, and only
            ' after Save has stored the new ID.
            If OldLangID <> NewLangID Then Languages.Load()
        End With
        ' An OK result lets the caller tell a saved close from a cancelled one.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cbExtraTimer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbExtraTimer.CheckedChanged

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmAbout_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape reuses the Cancel handler, so it closes the dialog without saving anything.
        If e.KeyCode = Keys.Escape Then Call btnCancel_Click(sender, e)
    End Sub

    Private Sub frmAbout_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    Private Sub frmAbout_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The data source must be set first so that Current can be found among the items. Under
        ' Mono the list's binding selects its first item when the form loads, so this comes after.
        Me.cboLanguage.SelectedItem = Current
        ' The label's text holds a "{x}" placeholder that becomes "major.minor"; for example,
        ' major 2 and minor 5 give "2.5".
        Me.lblVersion.Text = Replace(Me.lblVersion.Text, "{x}", My.MySettings.VERSIONMAJOR & "." & My.MySettings.VERSIONMINOR)
        ' The query carries the language ID, the version with spaces stripped from the minor part
        ' before encoding, and the settings ID; a minor part of "5 beta" is sent as "5beta".
        Me.WebBrowser1.Url = New Uri("http://www2.mapquiz.example/about.aspx?l=" & My.Settings.CustomSettings.CurrentLanguageID & "&ver=" & HttpUtility.UrlEncode(My.MySettings.VERSIONMAJOR) & "." & HttpUtility.UrlEncode(Replace(My.MySettings.VERSIONMINOR, " ", "")) & "&id=" & My.Settings.CustomSettings.ID)
    End Sub

    Private Sub btnOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOK.ClickButtonArea

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.mapquiz.example")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        System.Diagnostics.Process.Start("http://www.learnware.example")
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' Blank-page navigations pass through untouched, so they are never cancelled.
        If e.Url.AbsoluteUri <> "about:blank" Then
            ' InStr returns 0 when the site's host is absent, so any other address is cancelled in
            ' the embedded browser. Only http and https addresses are handed to the default
            ' browser; other schemes are simply blocked.
            If InStr(e.Url.AbsoluteUri, "www2.mapquiz.example") = 0 Then
                ' URL is not part of the about page - open the URL in the default web browser
                If e.Url.Scheme = Uri.UriSchemeHttp OrElse e.Url.Scheme = Uri.UriSchemeHttps Then
                    System.Diagnostics.Process.Start(e.Url.AbsoluteUri)
                End If
                e.Cancel = True
            End If
        End If

    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        System.Diagnostics.Process.Start("http://online.mapquiz.example")
    End Sub
End Class
