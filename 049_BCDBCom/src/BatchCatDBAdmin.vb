Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports Galtarix.Collection
Imports Galtarix.IKdoLib

''' <summary>
''' Administration of the batch catalog database: where it is kept (the configured server and
''' database), its schema, and the maintenance jobs of the database engine.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), ProgId("BCDBCom.BatchCatDBAdmin")>
Public Class BatchCatDBAdmin
    Implements IBatchCatDBAdmin

    Private m_oConnection As KdoDatabase
    Private m_oOldConnection As KdoDatabase
    Private m_bHasEnterpriseLicense As Boolean

    Public Sub Initialize() Implements IBatchCatDBAdmin.Initialize
        ' Dispose must run first: it closes and releases the current connection so a repeated call
        ' does not leave it open behind the new one, and it also closes any catalog opened by
        ' OpenOldKdoBatchCat.
        Dispose()
        m_oConnection = New KdoDatabase
        m_oConnection.ActivatePassword = "<DATABASE_ACTIVATE_PASSWORD>"
        m_oConnection.OpenWithName("BatchCatDBAdmin")
    End Sub

    ''' <summary>The open connection; the first use opens it.</summary>
    Private ReadOnly Property Connection As KdoDatabase
        Get
            ' The connection opens on first use and reopens if closed; because this goes through
            ' Initialize, it also closes a catalog from OpenOldKdoBatchCat, so touch Connection
            ' before opening the old catalog.
            If Not IsDatabaseOpen() Then Initialize()
            Return m_oConnection
        End Get
    End Property

    ''' <summary>The engine's findings, one item each.</summary>
    Public Function Check() As IKfxCollection Implements IBatchCatDBAdmin.Check
        ' Check's result arrives as Object: an engine collection is passed through unchanged, a
        ' single finding is wrapped in a one-item collection, and Nothing gives an empty
        ' collection.
        Dim oResult As Object = Connection.Check()
        If TypeOf oResult Is IKfxCollection Then Return CType(oResult, IKfxCollection)
        Dim oColl As New KfxCollection
        If oResult IsNot Nothing Then oColl.Add(oResult)
        Return oColl
    End Function

    Public Sub Repair() Implements IBatchCatDBAdmin.Repair
        Connection.Repair()
    End Sub

    Public Sub Compact() Implements IBatchCatDBAdmin.Compact
        Connection.Compact()
    End Sub

    ''' <summary>Points the configuration at another database server; returns the previous one.</summary>
    Public Function SetServer(ByVal strServer As String) As Object Implements IBatchCatDBAdmin.SetServer
        ' Each call builds its own KfxConfig, so nothing about the server is cached here; the
        ' previous SqlServerInstance is read before it is overwritten and handed back so a caller
        ' can restore it.
        Dim oConfig As New Galtarix.ObroVia.KfxConfig()
        Dim strPrevious As String = oConfig.SqlServerInstance
        oConfig.SqlServerInstance = strServer
        Return strPrevious
    End Function

    ''' <summary>The account of a database server's service; the engine here runs in process and has none.</summary>
    Public Function GetAdminAccount() As String Implements IBatchCatDBAdmin.GetAdminAccount
        ' Both account members throw on every call, so COM callers receive an error rather than an
        ' empty account.
        Throw New NotSupportedException("The database engine runs in this process and has no service account.")
    End Function

    Public Sub SetAdminAccount(ByVal strAdminAccount As String, ByVal strPassword As String) Implements IBatchCatDBAdmin.SetAdminAccount
        Throw New NotSupportedException("The database engine runs in this process and has no service account.")
    End Sub

    Public Function OpenOldKdoBatchCat(ByVal strPath As String) As KdoDatabase Implements IBatchCatDBAdmin.OpenOldKdoBatchCat
        ' Only one old catalog is held at a time: a second open first closes and releases the
        ' previous one.
        CloseOldKdoBatchCat()
        m_oOldConnection = New KdoDatabase
        m_oOldConnection.ActivatePassword = "<DATABASE_ACTIVATE_PASSWORD>"
        ' The returned object is the same one this class keeps, so CloseOldKdoBatchCat or Dispose
        ' closes it under the caller as well.
        m_oOldConnection.OpenOldBatchCat(strPath)
        Return m_oOldConnection
    End Function

    Public Sub CloseOldKdoBatchCat() Implements IBatchCatDBAdmin.CloseOldKdoBatchCat
        ' Close runs only on an open connection, but the release below runs in every case,
        ' including when nothing was opened.
        If m_oOldConnection IsNot Nothing AndAlso m_oOldConnection.IsOpen Then m_oOldConnection.Close()
        Utility.ReleaseComObject(m_oOldConnection)
    End Sub

    Public Function IsDatabaseOpen() As Boolean Implements IBatchCatDBAdmin.IsDatabaseOpen
        Return m_oConnection IsNot Nothing AndAlso m_oConnection.IsOpen
    End Function

    Public Property HasEnterpriseLicense() As Boolean Implements IBatchCatDBAdmin.HasEnterpriseLicense
        Get
            Return m_bHasEnterpriseLicense
        End Get
        Set(ByVal Value As Boolean)
            m_bHasEnterpriseLicense = Value
        End Set
    End Property

    Public ReadOnly Property Server() As String Implements IBatchCatDBAdmin.Server
        Get
            Return New Galtarix.ObroVia.KfxConfig().DatabaseServer
        End Get
    End Property

    Public ReadOnly Property DatabaseName() As String Implements IBatchCatDBAdmin.DatabaseName
        Get
            Return New Galtarix.ObroVia.KfxConfig().DatabaseName
        End Get
    End Property

    ''' <summary>The names of the batch catalog's tables.</summary>
    Public Function GetSchema() As IKfxCollection Implements IBatchCatDBAdmin.GetSchema
        Dim oColl As New KfxCollection
        ' GetSchema repacks GetSchema2's list for COM clients; GetSchema2 has no Implements
        ' clause, and with ClassInterfaceType.None only interface members are exposed to COM.
        For Each strTable As String In GetSchema2()
            oColl.Add(strTable)
        Next
        Return oColl
    End Function

    Public Function GetSchema2() As List(Of String)
        Dim oSchema As KfxSchema = Connection.Schema
        Dim oTables As New List(Of String)
        ' Tables are read by zero-based index in schema order; a schema with no tables gives an
        ' empty list because the loop runs 0 To -1.
        For i As Integer = 0 To oSchema.TableCount - 1
            oTables.Add(oSchema.Table(i).Name)
        Next
        Return oTables
    End Function

    ''' <summary>A batch catalog with a Sequence table is Ascent Capture's; without it, a server's.</summary>
    Public Function IsAscentCaptureServer() As Boolean Implements IBatchCatDBAdmin.IsAscentCaptureServer
        Return Connection.Schema.Table("Sequence") Is Nothing
    End Function

    Public Sub Dispose() Implements IBatchCatDBAdmin.Dispose
        ' The old catalog is closed before the main connection; each is closed only if open, then
        ' released.
        CloseOldKdoBatchCat()
        If m_oConnection IsNot Nothing AndAlso m_oConnection.IsOpen Then m_oConnection.Close()
        Utility.ReleaseComObject(m_oConnection)
    End Sub
End Class
