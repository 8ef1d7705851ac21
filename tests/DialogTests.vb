' The dialog jobs, run in this process through the default instance frm_Main that the start makes
' the main form: each test gets a LocalApplicationData folder ($XDG_DATA_HOME under Mono) of its own.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class DialogTests
    Implements IDisposable

    Private ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(DataFolder)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", DataFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(DataFolder, True)
    End Sub

    Friend Shared Function Boxes() As Boolean()
        With Global.QuasaVia.My.MyProject.Forms.frm_Main
            Return {.chk_GameManager.Checked, .chk_GameEngine.Checked, .chk_GameDash.Checked,
                    .chk_GameVibe.Checked, .chk_VRPlayer.Checked}
        End With
    End Function

    <Fact>
    Public Sub FirstRunMakesTheFolderAndShowsFiveUncheckedBoxes()
        Dim form = Global.QuasaVia.My.MyProject.Forms.frm_Main
        form.Show()
        Assert.True(Directory.Exists(Path.Combine(DataFolder, "QuasaVia")))
        Assert.Equal(1.0, form.Opacity)
        Assert.Equal({False, False, False, False, False}, Boxes())
        form.Close()
    End Sub

    <Fact>
    Public Sub ClosingTheDialogSavesTheBoxesThatTheNextLoadRestores()
        Dim form = Global.QuasaVia.My.MyProject.Forms.frm_Main
        form.Show()
        form.chk_GameManager.Checked = True
        form.chk_VRPlayer.Checked = True
        form.Close()
        Assert.True(File.Exists(Path.Combine(DataFolder, "QuasaVia", "SavedSettings.cfg")))
        Assert.True(form.IsDisposed)

        LoadSettings()
        Assert.Equal({True, False, False, False, True}, Boxes())
    End Sub

    <Fact>
    Public Sub SettingsThatAreNotXmlGiveFiveUncheckedBoxesAndTheDialog()
        Directory.CreateDirectory(Path.Combine(DataFolder, "QuasaVia"))
        File.WriteAllText(Path.Combine(DataFolder, "QuasaVia", "SavedSettings.cfg"), "<SavedSettings><_GM_Checked1>true")
        Dim form = Global.QuasaVia.My.MyProject.Forms.frm_Main
        form.Show()
        Assert.Equal(1.0, form.Opacity)
        Assert.Equal({False, False, False, False, False}, Boxes())
        form.Close()
    End Sub
End Class
