Option Strict Off
Option Explicit On 

Imports System.Data.OleDb

''' <summary>
''' Holds the shared state for the output database, so dbPath and dbName must be set before any open
''' or create call, since each routine joins them into the file location. OLE DB access uses dbConn
''' and DAO access uses dbs; the fill routines use dbs. Each create routine deletes any existing
''' file and rebuilds it from the corout.mdb template beside the executable.
''' </summary>
Module dbUtil

    'dataaccess layer
    Public dbConn As OleDbConnection
    Public dbPath As String
    Public dbName As String
    Private connStr As String

    Public Sub openDB()
        ' An already open connection is closed first, since the Jet provider cannot switch
        ' files with ChangeDatabase; the connection is then opened on the current file.
        If dbConn IsNot Nothing AndAlso dbConn.State.ToString = "Open" Then
            dbConn.Close()
        End If
        connStr = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & dbPath & dbName & ";Jet OLEDB:Database Password=DB_PASSWORD"
        dbConn = New OleDbConnection(connStr)
        dbConn.Open()

    End Sub

    Public Sub closeDB()
        If dbConn IsNot Nothing Then
            dbConn.Close()
        End If
    End Sub

    Public Sub createDB()
        Dim strSource As String

        strSource = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\"


        ' An existing file is deleted first because File.Copy without the overwrite flag fails
        ' when the target exists.
        If Dir(dbPath & dbName) <> Nothing Then
            Kill(dbPath & dbName)
        End If

        IO.File.Copy(strSource & "corout.mdb", dbPath & dbName)
    End Sub

    'Data Access Object layer
    Private dbE As DAO.DBEngine = New DAO.DBEngineClass
    Public dbs As DAO.Database

    Public Sub openDAODB()
        dbs = dbE.OpenDatabase(dbPath & dbName, DAO.DriverPromptEnum.dbDriverNoPrompt, False, ";pwd=DB_PASSWORD")
    End Sub

    Public Sub closeDAODB()
        If dbs Is Nothing Then
        Else
            dbs.Close()
        End If
    End Sub

    Public Sub createDAODB()
        Dim strSource As String

        strSource = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\"

        If Dir(dbPath & dbName) <> Nothing Then
            Kill(dbPath & dbName)
        End If

        ' CompactDatabase writes the template into a new Jet 4.0 file with the given locale and
        ' password, and opening the result leaves dbs ready for the fill routines.
        dbE.CompactDatabase(strSource & "corout.mdb", dbPath & dbName, ";LANGID=0x0409;CP=1252;COUNTRY=0;pwd=DB_PASSWORD", DAO.DatabaseTypeEnum.dbVersion40, ";pwd=DB_PASSWORD")

        dbs = dbE.OpenDatabase(dbPath & dbName, DAO.DriverPromptEnum.dbDriverNoPrompt, False, ";pwd=DB_PASSWORD")
    End Sub

End Module
