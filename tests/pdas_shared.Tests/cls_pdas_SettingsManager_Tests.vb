Imports System.IO
Imports Xunit
Imports ep_cls_pdas_Settings

Public Class cls_pdas_SettingsManager_Tests

    ''' <summary>
    ''' Makes the temp folder the process-wide current directory while the action runs. Finally
    ''' restores the old directory and deletes the folder even if the action throws.
    ''' </summary>
    Private Shared Sub _in_temp_folder(a As Action(Of String))
        Dim s_old As String = CurDir()
        Dim s_dir As String = Path.Combine(Path.GetTempPath(), "pdas_settings_test_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(s_dir)
        Try
            ChDir(s_dir)
            a(s_dir)
        Finally
            ChDir(s_old)
            Directory.Delete(s_dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub Written_settings_are_read_back_into_the_given_object()
        _in_temp_folder(Sub(s_dir)
                            Dim s_written As New cls_PDAS_Settings
                            s_written.s_pdas_db_root = Path.Combine(s_dir, "data")
                            s_written.i_doc_txt_max_size_MBs = 7
                            s_written.cls_RegData.s_UserFN = "Ann"
                            Dim sm As New cls_pdas_SettingsManager
                            sm._GlobalSettings_Write(s_written)

                            Dim s_read As New cls_PDAS_Settings
                            ' s_same keeps the original reference, so Assert.Same checks that
                            ' _GlobalSettings_Read fills the given object in place.
                            Dim s_same As cls_PDAS_Settings = s_read
                            sm._GlobalSettings_Read(s_read)
                            Assert.Same(s_same, s_read)
                            Assert.Equal(7, s_read.i_doc_txt_max_size_MBs)
                            Assert.Equal("Ann", s_read.cls_RegData.s_UserFN)
                            ' The path is built from the root plus "\_documents_indexed"; a root
                            ' of C:\t\data gives C:\t\data\_documents_indexed.
                            Assert.Equal(Path.Combine(s_dir, "data") & "\_documents_indexed", s_read.s_fp_indexed_documents)
                            ' the storage folders are created on reading
                            Assert.True(Directory.Exists(s_read.s_fp_xml_results))
                        End Sub)
    End Sub

    <Fact>
    Public Sub Registry_value_lands_in_the_key_the_core_polls()
        Dim s_value As String = Guid.NewGuid.ToString("N")
        ' A random value ensures the assertion cannot pass on a value left by an earlier run.
        Call New cls_pdas_SettingsManager()._reg_value_write("oid", s_value)
        ' as cls_QM._reg_command_polling reads it
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(".DEFAULT\SOFTWARE\SkyLine\Plagiarism Detector Accumulator Server", False)
        Assert.Equal(s_value, reg.GetValue("oid", ""))
        ' A writable key is opened to delete the value, so a passing run leaves nothing in the
        ' registry.
        Microsoft.Win32.Registry.Users.OpenSubKey(".DEFAULT\SOFTWARE\SkyLine\Plagiarism Detector Accumulator Server", True).DeleteValue("oid")
    End Sub
End Class
