Public Class MainFormTests
    Inherits FormTest

    <Fact>
    Public Sub CloseSavesSettingsAndStartShowsThem()
        Dim frmMain As cleanXls.cleanXls = StartForm()
        Assert.Equal("[F1] バージョン情報", frmMain.sbrStatus.Text)
        Assert.Equal(409, frmMain.cbxFontSize.Items.Count)
        Dim strFont As String = CStr(frmMain.cbxFontName.Items(0))
        frmMain.txtFolder.Text = strBooks
        frmMain.cbxFontName.Text = strFont
        frmMain.cbxFontSize.Text = "14"
        frmMain.chkFont.Checked = True
        frmMain.chkDeleteNames.Checked = True
        frmMain.Top = 40
        frmMain.Left = 50
        frmMain.cmdExit.PerformClick()
        Assert.Equal("1", cleanXls.PrivateProfileString.GetIni("cleanXls", "DeleteNames", "", strIni))

        frmMain = StartForm()
        Assert.Equal(strBooks, frmMain.txtFolder.Text)
        Assert.Equal(strFont, frmMain.cbxFontName.Text)
        Assert.Equal("14", frmMain.cbxFontSize.Text)
        Assert.True(frmMain.chkFont.Checked And frmMain.chkDeleteNames.Checked)
        Assert.False(frmMain.chkZoom100.Checked Or frmMain.chkCursolA1.Checked Or frmMain.chkSheet1Top.Checked Or frmMain.chkDeleteStyles.Checked)
        Assert.Equal({40, 50}, {frmMain.Top, frmMain.Left})
        frmMain.Close()
    End Sub

    <Fact>
    Public Sub StartPullsSavedPositionOntoTheScreen()
        Dim rectScreen As System.Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea
        cleanXls.PrivateProfileString.PutIni("cleanXls", "Top", "30000", strIni)
        cleanXls.PrivateProfileString.PutIni("cleanXls", "Left", "30000", strIni)
        Dim frmMain As cleanXls.cleanXls = StartForm()
        Assert.Equal(rectScreen.Bottom - frmMain.Height, frmMain.Top)
        Assert.Equal(rectScreen.Right - frmMain.Width, frmMain.Left)
        frmMain.Close()
    End Sub

    <Fact>
    Public Sub IniFileRules()
        Dim strFile As String = Path.Combine(strRoot, "rules.ini")
        Assert.Equal("def", cleanXls.PrivateProfileString.GetIni("S", "k", "def", strFile))
        File.WriteAllLines(strFile, {"[Other]", "Key=other", "", "[Sec]", "Key=old", "; note", "", "[Last]"})
        cleanXls.PrivateProfileString.PutIni("sec", "KEY", "new", strFile)
        cleanXls.PrivateProfileString.PutIni("SEC", "Added", "1", strFile)
        cleanXls.PrivateProfileString.PutIni("New", "k", "v", strFile)
        Assert.Equal({"[Other]", "Key=other", "", "[Sec]", "KEY=new", "; note", "Added=1", "", "[Last]", "[New]", "k=v"}, File.ReadAllLines(strFile))
        Assert.Equal("new", cleanXls.PrivateProfileString.GetIni("sEC", "key", "def", strFile))
        Assert.Equal("def", cleanXls.PrivateProfileString.GetIni("Last", "Key", "def", strFile))
    End Sub

    <Fact>
    Public Sub F1ShowsTheAboutBoxWithTheLogo()
        Dim frmMain As cleanXls.cleanXls = StartForm()
        Dim objLogo As System.Drawing.Image = Nothing
        AnswerDialogs(Sub(frmDialog)
                          Dim frmShown As cleanXls.frmAbout = CType(frmDialog, cleanXls.frmAbout)
                          objLogo = frmShown.LogoPictureBox.Image
                          frmShown.OKButton.PerformClick()
                      End Sub)
        Raise(frmMain, "OnKeyDown", New KeyEventArgs(Keys.F1))
        Assert.NotNull(objLogo)
        frmMain.Close()
    End Sub

    <Fact>
    Public Sub FindPutsTheChosenFolderIntoTheBoxAndTheIniFile()
        Dim frmMain As cleanXls.cleanXls = StartForm()
        AnswerDialogs(Sub(frmDialog) frmDialog.DialogResult = DialogResult.OK)
        frmMain.cmdFind.PerformClick()
        Dim strChosen As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Assert.Equal(strChosen, frmMain.txtFolder.Text)
        Assert.Equal(strChosen, cleanXls.PrivateProfileString.GetIni("cleanXls", "Folder", "", strIni))
        frmMain.Close()
    End Sub

    <Fact>
    Public Sub F5WithAMissingFolderSaysSo()
        Dim frmMain As cleanXls.cleanXls = StartForm()
        frmMain.txtFolder.Text = Path.Combine(strRoot, "missing")
        Raise(frmMain, "OnKeyDown", New KeyEventArgs(Keys.F5))
        Assert.Equal("指定されたフォルダが存在しません。", frmMain.sbrStatus.Text)
        frmMain.Close()
    End Sub
End Class
