Imports System.IO
Imports MySql.Data.MySqlClient

''' <summary>
''' Test helper: a fresh database (named by PDAS_TEST_DB, default pdas_test) on the local MariaDB
''' with pdas_shared/schema.sql loaded.
''' </summary>
Public Module TestDb
    Private Const s_server As String = "server=127.0.0.1;port=3306;user id=pdas;password=pdas;SslMode=None"

    Public Function RepoRoot() As String
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While d IsNot Nothing AndAlso Not File.Exists(Path.Combine(d.FullName, "pdas.sln"))
            d = d.Parent
        End While
        Return d.FullName
    End Function

    ''' <summary>
    ''' Drops and creates the test database, loads the schema and returns its connection string.
    ''' </summary>
    Public Function CreateFresh() As String
        Dim s_db As String = If(Environment.GetEnvironmentVariable("PDAS_TEST_DB"), "pdas_test")
        Using c As New MySqlConnection(s_server)
            c.Open()
            Call New MySqlCommand("DROP DATABASE IF EXISTS `" & s_db & "`; CREATE DATABASE `" & s_db & "`", c).ExecuteNonQuery()
        End Using
        Dim s_conn As String = s_server & ";database=" & s_db
        Using c As New MySqlConnection(s_conn & ";Allow User Variables=True")
            c.Open()
            Call New MySqlScript(c, File.ReadAllText(Path.Combine(RepoRoot(), "pdas_shared", "schema.sql"))).Execute()
        End Using
        Return s_conn
    End Function
End Module
