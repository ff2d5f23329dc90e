''' <summary>
''' Checks the shareware trial and the license code: Check_shareware's days left as the first-run
''' date ages, Check_license against saved codes, and what the start and the License button show in
''' each case. Each test gets a new form, and Dispose deletes the License file so a saved code never
''' carries over.
''' </summary>
Public Class LicenseTests
    Implements IDisposable

    Private ReadOnly frm As New MReatSushi

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
        File.Delete(BesideExe("License"))
    End Sub

    <Fact>
    Public Sub Start_InTheTrial_ShowsTheDaysLeftAndThePicture()
        TrialKey().DeleteValue("MRSux", False)
        Dim shown = Answering(Sub() frm.Show())
        Assert.Equal({"Shareware version, you have 1 days left!!!!"}, shown)
        Assert.NotNull(frm.P_Game.Image)
    End Sub

    <Fact>
    Public Sub Check_shareware_CountsOneDayFromTheFirstRun()
        Dim trial = TrialKey()
        trial.DeleteValue("MRSux", False)
        Assert.Equal(1, Check_shareware())
        ' The first call stores today as the first-run date, and a second call on the same day
        ' still gives 1.
        Assert.Equal(Today, CDate(trial.GetValue("MRSux")))
        Assert.Equal(1, Check_shareware())
        trial.SetValue("MRSux", Today.AddDays(-1))
        ' A date one day back already gives 0, and one three years back gives 0 too, not a
        ' negative count.
        Assert.Equal(0, Check_shareware())
        trial.SetValue("MRSux", Today.AddYears(-3))
        Assert.Equal(0, Check_shareware())
    End Sub

    <Fact>
    Public Sub Check_license_TakesOnlyTheRightCode()
        TrialKey().DeleteValue("MRSux", False)
        Save_Code("WRONG")
        Assert.False(Check_license())
        Assert.Equal(1, Check_shareware())
        Save_Code(XOXOXO())
        Assert.True(Check_license())
        ' Once the accepted code is saved, Check_shareware gives -1 instead of a day count.
        Assert.Equal(-1, Check_shareware())
    End Sub

    <Fact>
    Public Sub Start_AfterTheTrial_WithoutACodeExits()
        ' A date two days back puts the trial past its end.
        TrialKey().SetValue("MRSux", Today.AddDays(-2))
        ' Mono fails to finish showing the form that Application.Exit closed during Load, which the
        ' test lets pass. DoEvents then takes the quit message that Exit left for later loops.
        Dim shown = Answering(Sub() Record.Exception(Sub() frm.Show()), "OK", Nothing)
        Application.DoEvents()
        ' The expiry message comes before the License dialog, and cancelling that dialog leaves
        ' the form disposed.
        Assert.Equal({"Shareware period expired!!!!", "License"}, shown)
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub Start_AfterTheTrial_TheDialogSavesTheTypedCode()
        TrialKey().SetValue("MRSux", Today.AddDays(-2))
        ' The typed code is saved as the License file, and the game goes on to load its picture.
        Dim shown = Answering(Sub() frm.Show(), "OK", XOXOXO())
        Assert.Equal({"Shareware period expired!!!!", "License"}, shown)
        Assert.Equal({XOXOXO()}, File.ReadAllLines(BesideExe("License")))
        Assert.NotNull(frm.P_Game.Image)
    End Sub

    <Fact>
    Public Sub LicenseMenu_InTheTrial_AWrongCodeKeepsTheTrial()
        TrialKey().DeleteValue("MRSux", False)
        Answering(Sub() frm.Show())
        Dim shown = Answering(Sub() frm.btnLicense.PerformClick(), "WRONG")
        ' A wrong code leaves the trial in force, so its days-left message shows again.
        Assert.Equal({"License", "Shareware version, you have 1 days left!!!!"}, shown)
        Assert.False(Check_license())
    End Sub

    <Fact>
    Public Sub LicenseMenu_OnceLicensed_SaysActivated()
        Save_Code(XOXOXO())
        Answering(Sub() frm.Show())
        ' With the accepted code saved before Show, the button only reports activation and opens
        ' no dialog.
        Dim shown = Answering(Sub() frm.btnLicense.PerformClick())
        Assert.Equal({"Software activated!!"}, shown)
    End Sub
End Class
