Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.ACConfiguration
Imports System.Collections.Generic

''' -----------------------------------------------------------------------------------
' ACConfig
' Some calls on ACISIntf don't bother encrypting registry data, even though it's
' trivial to do.  Wrapper code here to pick up the slack.
''' -----------------------------------------------------------------------------------
Friend Class ACConfig

#Region "Private Members"
    Private Const THIS_FILE As String = "clsACConfig"
    ''' <summary>
    ''' Element and attribute names used for lookups; ACIServer is the parent element of most of the
    ''' nested settings read below, so a missing ACIServer sends those readers to their defaults.
    ''' </summary>
    Private Const ACCONFIG_ACISERVER = "ACIServer"
    Private Const ACCONFIG_CACHE = "Cache"
    Private Const ACCONFIG_NUMBER = "Number"
    Private Const ACCONFIG_PATH = "Path"
    Private Const ACCONFIG_REMOTESITE = "RemoteSite"
    Private Const ACCONFIG_BATCHSTORAGEOPTION = "BatchStorageOption"
    ''' <summary>
    ''' KfxDB is the parent element of BatchStorageOption, which BatchStorageOption() reads as
    ''' element text rather than as an attribute.
    ''' </summary>
    Private Const ACCONFIG_KFXDB = "KfxDB"
    Private Const ACCONFIG_MAXLOGFILESIZE = "MaxLogFileSize"
    Private Const ACCONFIG_BATCHUPLOADTIMEOUT = "BatchUploadTimeout"
    ''' <summary>
    ''' The TimeoutSeconds attribute name is shared by two elements, BatchUploadTimeout and
    ''' AlternateSiteTimeout, so both timeouts use the same attribute under different parents.
    ''' </summary>
    Private Const ACCONFIG_UPLOADTIMEOUT = "TimeoutSeconds"
    Private Const ACCONFIG_CHKSTATUS = "CheckStatusFrequency"
    ''' <summary>
    ''' Batches is read as an attribute of the root-level CheckStatusFrequency element, not as an
    ''' element of its own.
    ''' </summary>
    Private Const ACCONFIG_BATCHES = "Batches"
    Private Const ACCONFIG_RSASYNCHTASKALT = "RSASynchTaskAlternate"
    Private Const ACCONFIG_SYNCH_NUMBATCHES = "NumBatches"
    Private Const ACCONFIG_FINDSITETIMEOUT = "AlternateSiteTimeout"
    Private Const ACCONFIG_DONTSTORECREDENTIALS = "DontStoreCredentials"
    ''' <summary>
    ''' Services holds Licensing, whose child elements GetLicenseServers joins into one string.
    ''' </summary>
    Private Const ACCONFIG_SERVICES = "Services"
    Private Const ACCONFIG_LICENSING = "Licensing"
    'LFO-6071
    Private Const ACCONFIG_AlwaysTransferCustomData = "AlwaysTransferCustomData"
    'End LFO-6071

    Private Const cm_strInit = "p#obst%er9"
    ''' <summary>
    ''' Mode value passed with the fixed init string to ACUtilExtended by EncryptString.
    ''' </summary>
    Private Const cm_nEncrypt As Short = 1

    ''' <summary>
    ''' Set only by Init2 and passed to every semaphore seize in the write methods; if only Init was
    ''' called, the writers pass Nothing here.
    ''' </summary>
    Private m_oDatabase As IKdoLib.KdoDatabase
#End Region

#Region "public functions"

    '''----------------------------------------
    ' ACConfig.Init()
    ' 
    ' Init ACIntf class module
    ' Set variables related to location of ACConfig.xml
    ' (hard coded in ACIntf as HKEY_LOCAL_MACHINE\Software\Galtarix Image Products\Ascent Capture\3.0\ACISIntf\ACPath)
    '''----------------------------------------
    Public Sub Init(Optional ByVal strACServerPath As String = "", Optional ByVal strACLocalPath As String = "")
        ' Path setup is delegated to the shared config object. Omitted paths arrive as empty
        ' strings and are passed on as they are, and m_oDatabase is left untouched.
        ACIClientGlobal.s_oACConfig.Initialize(strACServerPath, strACLocalPath)
    End Sub

    '''----------------------------------------
    ' ACConfig.Init2()
    ' 
    ' Init ACIntf class module
    ' Set variables related to location of ACConfig.xml
    ' (hard coded in ACIntf as HKEY_LOCAL_MACHINE\Software\Galtarix Image Products\Ascent Capture\3.0\ACISIntf\ACPath)
    '''----------------------------------------
    Public Sub Init2(ByVal oDB As KdoDatabase, Optional ByVal strACServerPath As String = "", Optional ByVal strACLocalPath As String = "")
        ' Path setup is the same as in Init. Storing oDB afterwards is what lets the write methods
        ' lock against this database.
        ACIClientGlobal.s_oACConfig.Initialize(strACServerPath, strACLocalPath)
        m_oDatabase = oDB
    End Sub

    ''' <summary>
    ''' Returns True only when the root has a Cache child element. It checks that the element is
    ''' present in the XML, not that any folder exists on disk.
    ''' </summary>
    Public Function CacheFoldersExist() As Boolean
        Dim bRet As Boolean = True ' default
        Dim oACConfigElement As New Galtarix.RENLETEC.Xml.DataElement
        ' Every reader parses the current text from Read() on each call, and nothing is cached in
        ' this class, so a setting written since the last call is seen here.
        oACConfigElement.SetXmlString(ACIClientGlobal.s_oACConfig.Read())
        Dim oCacheElement As New Galtarix.RENLETEC.Xml.DataElement

        oCacheElement = oACConfigElement.FindSingleChildElementByName(ACCONFIG_CACHE)
        If oCacheElement.IsNull Then
            bRet = False
        Else
            bRet = True
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' With bReraise set, Seize is used and any failure, including a failed lock, propagates out
    ''' through the Catch. Without it, a failed SeizeNoThrow just skips the write, and any exception
    ''' is swallowed so the caller gets no signal.
    ''' </summary>
    Public Sub ACConfigAddAttribute(ByVal strElement As String, ByVal strAttributeName As String, ByVal strAttributeValue As String, Optional ByVal bReraise As Boolean = False)
        Try
            ' The Using block disposes the semaphore when the block ends, including when an
            ' exception leaves it early.
            Using oConfig As ACConfigSemaphore = New ACConfigSemaphore
                Dim bSucceeded As Boolean = True

                If bReraise Then
                    oConfig.Seize(m_oDatabase, 1, 10)
                Else
                    bSucceeded = oConfig.SeizeNoThrow(m_oDatabase, 1, 10)
                End If

                If bSucceeded Then
                    Dim oXML As New Galtarix.RENLETEC.Xml.DataElement
                    ' The document is read through PreWrite rather than Read while the semaphore
                    ' is held, so the read-modify-write sequence happens inside the lock.
                    oXML.SetXmlString(ACIClientGlobal.s_oACConfig.PreWrite())
                    Dim oElement As New Galtarix.RENLETEC.Xml.DataElement
                    oElement = oXML.FindSingleChildElementByName(strElement)
                    ' A missing element is created as a direct child of the root, which is where
                    ' FindSingleChildElementByName looks for it on later calls.
                    If oElement.IsNull Then oElement = oXML.CreateChildElement(strElement)

                    oElement.SetStringAttribute(strAttributeName, strAttributeValue)
                    ' The whole document is rewritten even when the attribute already held this
                    ' value, unlike ACConfigAddElement, which skips unchanged text.
                    ACIClientGlobal.s_oACConfig.Write(oXML.GetXmlString())
                End If
            End Using
        Catch
            ' Throw with no operand rethrows the original exception. When bReraise is False, lock
            ' and XML errors are silently dropped.
            If bReraise Then Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets the inner text of a root-level element, creating it if absent. If the lock is not
    ''' obtained, or anything throws, nothing is written and no error reaches the caller.
    ''' </summary>
    Public Sub ACConfigAddElement(ByVal strElement As String, ByVal strInnerText As String)
        Try
            Using oConfig As ACConfigSemaphore = New ACConfigSemaphore
                If oConfig.SeizeNoThrow(m_oDatabase, 1, 10) Then
                    Dim oXML As New Galtarix.RENLETEC.Xml.DataElement
                    oXML.SetXmlString(ACIClientGlobal.s_oACConfig.PreWrite())
                    Dim oElement As New Galtarix.RENLETEC.Xml.DataElement
                    oElement = oXML.FindSingleChildElementByName(strElement)
                    If oElement.IsNull Then oElement = oXML.CreateChildElement(strElement)

                    ' Writes only when the text changes. For example, existing "5" with new "5"
                    ' writes nothing, while "5" with "6" rewrites the file. String.Compare here is
                    ' case-sensitive, so "abc" versus "ABC" also triggers a write.
                    If String.Compare(oElement.ElementText, strInnerText) <> 0 Then
                        oElement.ElementText = strInnerText
                        ACIClientGlobal.s_oACConfig.Write(oXML.GetXmlString())
                    End If
                End If
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sets several attributes on one element under a single lock and a single Write, so either all
    ''' of them are saved together or none are when the lock fails.
    ''' </summary>
    Public Sub ACConfigAddAttribute(ByVal strElement As String, ByVal arrAttrs As Dictionary(Of String, String))
        Try
            Using oConfig As ACConfigSemaphore = New ACConfigSemaphore
                If oConfig.SeizeNoThrow(m_oDatabase, 1, 10) Then
                    Dim oXML As New Galtarix.RENLETEC.Xml.DataElement
                    oXML.SetXmlString(ACIClientGlobal.s_oACConfig.PreWrite())
                    Dim oElement As New Galtarix.RENLETEC.Xml.DataElement
                    oElement = oXML.FindSingleChildElementByName(strElement)
                    If oElement.IsNull Then oElement = oXML.CreateChildElement(strElement)

                    For Each objAttr As KeyValuePair(Of String, String) In arrAttrs
                        oElement.SetStringAttribute(objAttr.Key, objAttr.Value)
                    Next
                    ' Write runs even for an empty dictionary, so a call with no attributes can
                    ' still add an empty element to the file.
                    ACIClientGlobal.s_oACConfig.Write(oXML.GetXmlString())
                End If
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a root-level element under the lock. When the element is already absent, the file is
    ''' left untouched.
    ''' </summary>
    Public Sub ACConfigRemoveElement(ByVal strElement As String)
        Try
            Using oConfig As ACConfigSemaphore = New ACConfigSemaphore
                If oConfig.SeizeNoThrow(m_oDatabase, 1, 10) Then
                    Dim oXML As New Galtarix.RENLETEC.Xml.DataElement
                    oXML.SetXmlString(ACIClientGlobal.s_oACConfig.PreWrite())
                    Dim oElement As New Galtarix.RENLETEC.Xml.DataElement
                    oElement = oXML.FindSingleChildElementByName(strElement)
                    ' Both a Nothing result and a null element mean there is nothing to delete,
                    ' and each case skips Write.
                    If Not oElement Is Nothing Then
                        ' If already deleted, don't write to ACConfig.xml
                        If Not oElement.IsNull Then
                            oElement.Delete()
                            ACIClientGlobal.s_oACConfig.Write(oXML.GetXmlString())
                        End If
                    End If
                End If
            End Using
        Catch
        End Try
    End Sub
    'LFO-6071
    Public Function GetAlwaysTransferCustomData() As String
        ' Returns the raw KCNS AlwaysTransferCustomData attribute string, leaving parsing to the
        ' caller. The result is "0" when KCNS is missing or the attribute value is empty.
        Dim strDefaultValue = "0"
        Dim oACConfigElement As New Galtarix.RENLETEC.Xml.DataElement
        oACConfigElement.SetXmlString(ACIClientGlobal.s_oACConfig.Read())
        Dim oKCNS As New Galtarix.RENLETEC.Xml.DataElement
        Dim AlwaysTransferCustomDataAttr As String
        ' KCNS is looked up by a literal name at the root, not through one of the constants above.
        oKCNS = oACConfigElement.FindSingleChildElementByName("KCNS")
        If oKCNS.IsNull = False Then
            AlwaysTransferCustomDataAttr = oKCNS.GetStringAttribute(ACCONFIG_AlwaysTransferCustomData)
            If Not AlwaysTransferCustomDataAttr.Equals("") Then
                Return AlwaysTransferCustomDataAttr
            End If

        End If

        Return strDefaultValue
    End Function
    ''' <summary>
    ''' Any nonzero RemoteSite value counts as True, so "2" gives True. A missing ACIServer element
    ''' or a missing attribute (default 0) gives False.
    ''' </summary>
    Public Function RemoteSite() As Boolean

        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)

        If Not oACIServer.IsNull Then
            Return (0 <> oACIServer.GetLongAttribute(ACCONFIG_REMOTESITE, 0))
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Converts the KfxDB/BatchStorageOption text with CInt, so text such as "2" gives 2 and
    ''' non-numeric text throws, with no handler in this method. A missing BatchStorageOption gives
    ''' 0.
    ''' </summary>
    Public Function BatchStorageOption() As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        Dim oDB As Galtarix.RENLETEC.Xml.DataElement = oACConfig.FindSingleChildElementByName(ACCONFIG_KFXDB)

        Dim oElement As New Galtarix.RENLETEC.Xml.DataElement
        oElement = oDB.FindSingleChildElementByName(ACCONFIG_BATCHSTORAGEOPTION)

        If Not oElement.IsNull Then
            Return (CInt(oElement.ElementText))
        Else
            'Failover, remote batch disabled
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns -1 for a missing ACIServer, a missing MaxLogFileSize child or empty text. Otherwise
    ''' the text goes through CInt, so "1024" gives 1024.
    ''' </summary>
    Public Function MaxLogFileSize() As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        Dim oElement As Galtarix.RENLETEC.Xml.DataElement = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oElement.IsNull Then
            oElement = oElement.FindSingleChildElementByName(ACCONFIG_MAXLOGFILESIZE)
        End If
        ' This single check covers both misses. When ACIServer is null, oElement is still that
        ' null element, so the child lookup is skipped and -1 is returned.
        If Not oElement.IsNull Then
            If String.IsNullOrEmpty(oElement.ElementText) Then
                Return -1
            Else
                Return CInt(oElement.ElementText)
            End If
        Else
            Return (-1)
        End If
    End Function

    ''' <summary>
    ''' A fixed mode and init string are passed to ACUtilExtended with the caller's text. Although
    ''' the argument is ByRef, it is not reassigned here.
    ''' </summary>
    Friend Function EncryptString(ByRef strEncrypt As String) As String
        Dim oACConfigUtil As New Galtarix.ACConfiguration.ACConfigUtil
        Return oACConfigUtil.ACUtilExtended(cm_nEncrypt, cm_strInit, strEncrypt)
    End Function

    ''' <summary>
    ''' Reads ACIServer/BatchUploadTimeout@TimeoutSeconds and returns lDefaultValue when either
    ''' element is missing. The same default feeds GetLongAttribute for a missing attribute.
    ''' </summary>
    Friend Function BatchUploadTimeout(ByVal lDefaultValue As Integer) As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oBatchUploadTimeout As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oBatchUploadTimeout = oACIServer.FindSingleChildElementByName(ACCONFIG_BATCHUPLOADTIMEOUT)
        End If
        If Not oBatchUploadTimeout.IsNull Then
            ' GetLongAttribute yields a Long, and CInt narrows it, so a configured value outside
            ' the Integer range throws OverflowException.
            Return CInt(oBatchUploadTimeout.GetLongAttribute(ACCONFIG_UPLOADTIMEOUT, lDefaultValue))
        Else
            Return lDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Unlike most readers, this one looks at the root level, not under ACIServer, and returns 0
    ''' when the element or its Batches attribute is missing.
    ''' </summary>
    Friend Function CheckStatusFrequency() As Integer
        Dim oXmlACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oXmlCheckStatus As New Galtarix.RENLETEC.Xml.DataElement
        oXmlACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())
        oXmlCheckStatus = oXmlACConfig.FindSingleChildElementByName(ACCONFIG_CHKSTATUS)
        If Not oXmlCheckStatus.IsNull Then
            Return CInt(oXmlCheckStatus.GetLongAttribute(ACCONFIG_BATCHES, 0))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Reads ACIServer/RSASynchTaskAlternate@NumBatches and narrows it with CInt. The caller's
    ''' default covers a missing parent, a missing child or a missing attribute alike.
    ''' </summary>
    Friend Function RSATaskNumBatches(ByVal lDefaultValue As Integer) As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oRSASynchParams As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oRSASynchParams = oACIServer.FindSingleChildElementByName(ACCONFIG_RSASYNCHTASKALT)
        End If
        If Not oRSASynchParams.IsNull Then
            Return CInt(oRSASynchParams.GetLongAttribute(ACCONFIG_SYNCH_NUMBATCHES, lDefaultValue))
        Else
            Return lDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Each RSA reader below follows the same path: ACIServer, then RSASynchTaskAlternate, then one
    ''' named attribute. A miss at any level returns the caller's default. This one reads
    ''' BulkUpdateForCompletedBatches as a Boolean.
    ''' </summary>
    Friend Function RSABulkUpdateForCompletedBatches(ByVal bDefaultValue As Boolean) As Boolean
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oRSASynchParams As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oRSASynchParams = oACIServer.FindSingleChildElementByName(ACCONFIG_RSASYNCHTASKALT)
        End If
        If Not oRSASynchParams.IsNull Then
            Return oRSASynchParams.GetBooleanAttribute("BulkUpdateForCompletedBatches", bDefaultValue)
        Else
            Return bDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Reads UpdateTransferThreshold through GetIntAttribute, so no Long-to-Integer narrowing
    ''' happens here.
    ''' </summary>
    Friend Function RSAUpdateTransferThreshold(ByVal nDefaultValue As Integer) As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oRSASynchParams As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oRSASynchParams = oACIServer.FindSingleChildElementByName(ACCONFIG_RSASYNCHTASKALT)
        End If
        If Not oRSASynchParams.IsNull Then
            Return oRSASynchParams.GetIntAttribute("UpdateTransferThreshold", nDefaultValue)
        Else
            Return nDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Reads PartitioningTransferCleanup as a Boolean, falling back to bDefaultValue at any missing
    ''' level.
    ''' </summary>
    Friend Function RSAPartitioningTransferCleanup(ByVal bDefaultValue As Boolean) As Boolean
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oRSASynchParams As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oRSASynchParams = oACIServer.FindSingleChildElementByName(ACCONFIG_RSASYNCHTASKALT)
        End If
        If Not oRSASynchParams.IsNull Then
            Return oRSASynchParams.GetBooleanAttribute("PartitioningTransferCleanup", bDefaultValue)
        Else
            Return bDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Reads MaxCleanupTransferRecords as an Integer from RSASynchTaskAlternate.
    ''' </summary>
    Friend Function RSAMaxCleanupTransferRecords(ByVal nDefaultValue As Integer) As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oRSASynchParams As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oRSASynchParams = oACIServer.FindSingleChildElementByName(ACCONFIG_RSASYNCHTASKALT)
        End If
        If Not oRSASynchParams.IsNull Then
            Return oRSASynchParams.GetIntAttribute("MaxCleanupTransferRecords", nDefaultValue)
        Else
            Return nDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Reads MaxCleanupSeconds as an Integer from RSASynchTaskAlternate.
    ''' </summary>
    Friend Function RSAMaxCleanupSeconds(ByVal nDefaultValue As Integer) As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oRSASynchParams As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oRSASynchParams = oACIServer.FindSingleChildElementByName(ACCONFIG_RSASYNCHTASKALT)
        End If
        If Not oRSASynchParams.IsNull Then
            Return oRSASynchParams.GetIntAttribute("MaxCleanupSeconds", nDefaultValue)
        Else
            Return nDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Reads CheckingBatchStatusMode as an Integer. This class does not interpret the mode value;
    ''' the caller does.
    ''' </summary>
    Friend Function RSACheckingBatchStatusMode(ByVal nDefaultValue As Integer) As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oRSASynchParams As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oRSASynchParams = oACIServer.FindSingleChildElementByName(ACCONFIG_RSASYNCHTASKALT)
        End If
        If Not oRSASynchParams.IsNull Then
            Return oRSASynchParams.GetIntAttribute("CheckingBatchStatusMode", nDefaultValue)
        Else
            Return nDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Reads NumBatchGroups as an Integer from RSASynchTaskAlternate.
    ''' </summary>
    Friend Function RSANumBatchGroups(ByVal nDefaultValue As Integer) As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oRSASynchParams As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oRSASynchParams = oACIServer.FindSingleChildElementByName(ACCONFIG_RSASYNCHTASKALT)
        End If
        If Not oRSASynchParams.IsNull Then
            Return oRSASynchParams.GetIntAttribute("NumBatchGroups", nDefaultValue)
        Else
            Return nDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Reads ACIServer/AlternateSiteTimeout@TimeoutSeconds, reusing the attribute name that
    ''' BatchUploadTimeout uses under a different parent.
    ''' </summary>
    Friend Function GetAltSiteTimeout(ByVal lDefaultValue As Integer) As Integer
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oAltSiteTimeout As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oAltSiteTimeout = oACIServer.FindSingleChildElementByName(ACCONFIG_FINDSITETIMEOUT)
        End If
        If Not oAltSiteTimeout.IsNull Then
            Return CInt(oAltSiteTimeout.GetLongAttribute(ACCONFIG_UPLOADTIMEOUT, lDefaultValue))
        Else
            Return lDefaultValue
        End If
    End Function

    ''' <summary>
    ''' The Boolean default is mapped to 1 or 0 so that it also serves as the numeric attribute
    ''' default. For example, default True with no attribute gives 1 and so True, while an attribute
    ''' of "0" gives False whatever the default.
    ''' </summary>
    Friend Function DontStoreCredentials(ByVal bDefaultValue As Boolean) As Boolean
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())
        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            Dim lDefault As Integer
            If bDefaultValue Then lDefault = 1 Else lDefault = 0
            Return (0 <> oACIServer.GetLongAttribute(ACCONFIG_DONTSTORECREDENTIALS, lDefault))
        Else
            'Default value
            Return bDefaultValue
        End If
    End Function

    ''' <summary>
    ''' Joins the trimmed XML of every child of Services/Licensing with no separator, so two server
    ''' elements come back as one string of two adjacent tags. The result is an empty string when
    ''' either element is missing or Licensing has no children.
    ''' </summary>
    Friend Function GetLicenseServers() As String
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())
        Dim oXMLServices As Galtarix.RENLETEC.Xml.DataElement = oACConfig.FindSingleChildElementByName(ACCONFIG_SERVICES)
        Dim oXMLLicensing As New Galtarix.RENLETEC.Xml.DataElement
        Dim oXMLServer As Galtarix.RENLETEC.Xml.DataElement
        Dim sLS As String = ""
        If Not oXMLServices.IsNull Then
            oXMLLicensing = oXMLServices.FindSingleChildElementByName(ACCONFIG_LICENSING)
            If Not oXMLLicensing.IsNull Then
                For Each oXMLServer In oXMLLicensing.GetChildElements
                    sLS &= Trim(oXMLServer.GetXmlString)
                Next
            End If
        End If
        Return sLS
    End Function

    ''' <summary>
    ''' Reads CopyClassFilesToLocal as a Boolean from RSASynchTaskAlternate, defaulting at any
    ''' missing level.
    ''' </summary>
    Friend Function RSACopyClassFilesToLocal(ByVal bDefaultValue As Boolean) As Boolean
        Dim oACConfig As New Galtarix.RENLETEC.Xml.DataElement
        Dim oACIServer As New Galtarix.RENLETEC.Xml.DataElement
        Dim oRSASynchParams As New Galtarix.RENLETEC.Xml.DataElement
        oACConfig.SetXmlString(ACIClientGlobal.s_oACConfig.Read())

        oACIServer = oACConfig.FindSingleChildElementByName(ACCONFIG_ACISERVER)
        If Not oACIServer.IsNull Then
            oRSASynchParams = oACIServer.FindSingleChildElementByName(ACCONFIG_RSASYNCHTASKALT)
        End If
        If Not oRSASynchParams.IsNull Then
            Return oRSASynchParams.GetBooleanAttribute("CopyClassFilesToLocal", bDefaultValue)
        Else
            Return bDefaultValue
        End If
    End Function
#End Region
End Class
