' Collects the natural-key values of objects from a database or an XML file, and lists which
' mapped tables can be located by natural key for a given database version. The write-only
' properties fill fields that the methods use without checking, so CallStack, TableMapCollection,
' DBVersion and CustomRoutines must be set before any call, and Engine must also be set before a
' database read. GetNamesFromDb and GetNamesFromXml each open a source table and pass it to
' GetNames, which walks the rows. Each method brackets its work with EnterTable and ExitTable on
' the shared call stack.
Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema
Imports Galtarix.DBCopy.CustomRoutines
Imports Galtarix.IKdoLib

Friend Class ObjectCopier
    Private m_oTableMapCollection As TableMapCollection
    Private m_oCallStack As Galtarix.DBCopy.CallStack
    Private m_oRoutines As IBaseRoutines
    Private m_lDBVersion As Integer

    Private m_oEngine As Galtarix.DBCopy.ImportExportEngine

    Public Property Engine() As Galtarix.DBCopy.ImportExportEngine
        Get
            Return m_oEngine
        End Get
        Set(ByVal value As Galtarix.DBCopy.ImportExportEngine)
            m_oEngine = value
        End Set
    End Property
    Public WriteOnly Property CallStack() As Galtarix.DBCopy.CallStack
        Set(ByVal value As Galtarix.DBCopy.CallStack)
            m_oCallStack = value
        End Set
    End Property
    Public WriteOnly Property TableMapCollection() As Galtarix.DBCopy.Schema.TableMapCollection
        Set(ByVal value As Galtarix.DBCopy.Schema.TableMapCollection)
            m_oTableMapCollection = value
        End Set
    End Property

    Public WriteOnly Property DBVersion() As Integer
        Set(ByVal value As Integer)
            m_lDBVersion = value
        End Set
    End Property

    Public WriteOnly Property CustomRoutines() As IBaseRoutines
        Set(ByVal value As IBaseRoutines)
            m_oRoutines = value
        End Set
    End Property

    ''' <summary>
    ''' Walks the table map tree depth-first, starting at strTable. It appends the name of each
    ''' table that is locatable by natural key and whose DBVersion does not exceed m_lDBVersion. For
    ''' example, with m_lDBVersion 3, a map of version 4 is skipped, but its children are still
    ''' visited. collTables is created only when the first table qualifies, so it stays Nothing if
    ''' none does.
    ''' </summary>
    Public Sub GetValidObjects(ByRef strTable As String, ByRef collTables As List(Of String))
        Dim oTableMap As Galtarix.DBCopy.Schema.TableMap
        Dim strChild As String

        m_oCallStack.EnterTable("GetValidObjects " & strTable)

        oTableMap = m_oTableMapCollection(strTable)
        If oTableMap.LocatableByNaturalKey And (oTableMap.DBVersion <= m_lDBVersion) Then
            If collTables Is Nothing Then collTables = New List(Of String)()
            collTables.Add(oTableMap.Name)
        End If

        For Each strChild In oTableMap.Children
            GetValidObjects(strChild, collTables)
        Next

        m_oCallStack.ExitTable()
    End Sub

    Public Function GetNamesFromDb(ByVal strTable As String, ByVal dbSrc As KdoDatabase) As List(Of String)
        m_oCallStack.EnterTable("GetNamesFromDb")
        Using oDaoTable = New Galtarix.DBCopy.IO.DaoTable()
            oDaoTable.Database = dbSrc
            oDaoTable.Engine = Engine
            ' Both the source table and its opener are disposed when the Using blocks end, after
            ' GetNames has read every row.
            Using oSrcTable As IBaseTable = oDaoTable.OpenChild(m_oTableMapCollection(strTable))
                GetNamesFromDb = GetNames(oSrcTable)
            End Using
        End Using
        m_oCallStack.ExitTable()
    End Function

    Public Function GetNamesFromXml(ByVal strTable As String, ByRef strXmlFile As String, ByVal eValidationType As Xml.ValidationType) As List(Of String)
        Dim oXmlDoc As Xml.XmlDocument

        m_oCallStack.EnterTable("GetNamesFromXml")
        ' The file is loaded with the requested validation type before any table is opened on it.
        oXmlDoc = LoadXmlFromFile(strXmlFile, eValidationType)
        Using oXmlTable = New Galtarix.DBCopy.IO.XmlReadTable()
            oXmlTable.Document = oXmlDoc
            Using oSrcTable As IBaseTable = oXmlTable.OpenChild(m_oTableMapCollection(strTable))
                GetNamesFromXml = GetNames(oSrcTable)
            End Using
        End Using
        m_oCallStack.ExitTable()
    End Function

    ''' <summary>
    ''' A table without a natural key raises an error before any row is read.
    ''' </summary>
    Private Function GetNames(ByRef oTable As Galtarix.DBCopy.IO.IBaseTable) As List(Of String)
        Dim strCurID As String
        Dim oTableMap As TableMap
        Dim lRow As Integer

        If Not oTable.TableMap.LocatableByNaturalKey Then
            RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrNotIdentifiable, " (" & oTable.TableMap.ExtName & ")")
        End If

        oTableMap = oTable.TableMap
        strCurID = oTableMap.ExtName
        m_oCallStack.EnterTable(strCurID)
        oTableMap.ExtName = strCurID
        GetNames = New List(Of String)()
        ' The row counter starts at 1 and is given to the call stack before each record is
        ' examined.
        lRow = 1
        Do Until oTable.IsEOF
            m_oCallStack.Row = lRow

            ' The custom routines receive the list built so far and the table on its current row,
            ' and they decide whether this row's natural key value is added.
            If m_oRoutines.AddNaturalKeyValue(GetNames, oTable) Then
                ' add the natural key value
                GetNames.Add(oTable.Value(oTable.TableMap.NaturalKey))
            End If
            ' get the next record
            oTable.MoveNext()
            lRow = lRow + 1
        Loop
        m_oCallStack.ExitTable()
    End Function

End Class
