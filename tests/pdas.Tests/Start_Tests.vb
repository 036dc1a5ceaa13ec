Imports System.IO
Imports Xunit

''' <summary>
''' The start: the splash reads the settings and strings, starts the log, asks the licence client
''' (the stand-in, which refuses), opens the support page, shows the refusal and ends on OK.
''' </summary>
Public Class Start_Tests

    <Fact>
    Public Sub Refused_start_opens_support_shows_the_refusal_and_ends_on_OK()
        Dim s_dir As String = NewSettingsFolder(TestDb.CreateFresh())
        Dim r As Tuple(Of Integer, String) = ChildRun(GetType(Start_Tests).FullName & "." & NameOf(Real_splash_until_End), s_dir)
        ' End reached: exit code 0 and no runner summary.
        Assert.True(r.Item1 = 0 AndAlso Not r.Item2.Contains("Total:"), r.Item2)
        SetLocatizarion(0)
        Assert.Contains("msgbox: " & gts(462) & " | " & gts(500), r.Item2)
        Dim s_root As String = Path.Combine(s_dir, "root")
        Assert.Contains(gts(9) & s_root & "\PDAS_CC_log.txt", File.ReadAllText(Path.Combine(s_root, "PDAS_CC_log.txt")))
        Assert.Contains("xdg-open " & gts(305), File.ReadAllText(Path.Combine(s_dir, "stubs.log")))
        Directory.Delete(s_dir, True)
    End Sub

    ''' <summary>Started from a folder with no settings (autostart), the splash reads those beside the program.</summary>
    <Fact>
    Public Sub Start_from_another_folder_reads_the_settings_beside_the_program()
        Dim s_dir As String = Path.Combine(Path.GetTempPath(), "pdas_elsewhere_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(s_dir)
        ChDir(s_dir)
        gd.cls_PDAS_Settings.s_DB_connection_string = ""
        ' Stopped before the loader's first tick, so the licence check is not reached.
        Using f As New frm_Splash
            f.Show()
            f.tmr_Loader.Enabled = False
        End Using
        Assert.Equal(Path.GetDirectoryName(GetType(frm_Splash).Assembly.Location), CurDir())
        Assert.Contains("database=pdas", gd.cls_PDAS_Settings.s_DB_connection_string)
        Directory.Delete(s_dir, True)
    End Sub

    ''' <summary>The child run: the splash as My.Application shows it; OK on the refusal must End.</summary>
    <ChildFact>
    Public Sub Real_splash_until_End()
        ' The box stays up a while, as for a reader, so the log timer writes its first batch.
        Dim ans As New MsgBoxAnswerer With {.Echo = True, .MinOpenMs = 1500}
        ans.Answer(DialogResult.OK)
        ChDir(ChildRunDir())
        pdas.My.MyProject.Forms.frm_Splash.Show()
        Pump(30000)
        Assert.True(False, "End was not reached")
    End Sub
End Class
