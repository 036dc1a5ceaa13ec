Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization

Namespace ep_cls_pdas_Settings

    ''' <summary>
    ''' Reads and writes pdas_settings.xml in the current folder, and passes values to the core
    ''' through the registry key it polls.
    ''' </summary>
    Public Class cls_pdas_SettingsManager
        Private Const s_SettingsFN As String = "pdas_settings.xml"
        Private Const s_CoreRegKey As String = ".DEFAULT\SOFTWARE\SkyLine\Plagiarism Detector Accumulator Server"

        ''' <summary>
        ''' Copies the file's values into the given object, so every holder of it sees them, and
        ''' creates the storage folders that are missing. Without the file the object keeps its values.
        ''' </summary>
        Public Sub _GlobalSettings_Read(ByVal settings As cls_PDAS_Settings)
            Dim s_fnp As String = Path.Combine(CurDir(), s_SettingsFN)
            If Not File.Exists(s_fnp) Then Exit Sub

            Dim loaded As cls_PDAS_Settings
            Using sr As New StreamReader(s_fnp)
                loaded = CType(New XmlSerializer(GetType(cls_PDAS_Settings)).Deserialize(sr), cls_PDAS_Settings)
            End Using
            For Each fi As FieldInfo In GetType(cls_PDAS_Settings).GetFields(BindingFlags.Public Or BindingFlags.Instance)
                fi.SetValue(settings, fi.GetValue(loaded))
            Next

            For Each s_fp As String In {settings.s_fp_indexed_documents, settings.s_fp_documents_originals, settings.s_fp_documents_searched,
                                        settings.s_fp_originality_reports, settings.s_fp_temp, settings.s_fp_xml_results}
                Try
                    Directory.CreateDirectory(s_fp)
                Catch ex As Exception
                End Try
            Next
        End Sub

        Public Sub _GlobalSettings_Write(ByVal settings As cls_PDAS_Settings)
            Using sw As New StreamWriter(Path.Combine(CurDir(), s_SettingsFN), False, Text.Encoding.UTF8)
                Dim xs As New XmlSerializer(GetType(cls_PDAS_Settings))
                xs.Serialize(sw, settings)
            End Using
        End Sub

        ''' <summary>
        ''' Writes a string value under the key the core polls (HKEY_USERS\.DEFAULT), e.g.
        ''' command=reinit.
        ''' </summary>
        Public Sub _reg_value_write(ByVal s_name As String, ByVal s_value As String)
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(s_CoreRegKey)
                key.SetValue(s_name, s_value)
            End Using
        End Sub

    End Class

End Namespace
