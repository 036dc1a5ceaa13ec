Imports Xunit
Imports pdas_DB_manager

''' <summary>
''' One fresh test database for all database tests, with a DB manager connected to it.
''' </summary>
Public Class DbFixture
    Public ReadOnly s_conn As String
    Public ReadOnly dbm As cls_pdas_DB_manager

    Public Sub New()
        s_conn = TestDb.CreateFresh()
        Dim settings As New ep_cls_pdas_Settings.cls_PDAS_Settings
        settings.s_DB_connection_string = s_conn
        dbm = New cls_pdas_DB_manager(settings)
        dbm._dbm_init_MySQL()
    End Sub
End Class

<CollectionDefinition("db")>
Public Class DbCollection
    Implements ICollectionFixture(Of DbFixture)
End Class
