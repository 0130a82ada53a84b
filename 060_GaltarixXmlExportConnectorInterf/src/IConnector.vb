Imports System.Collections.Generic

''' <summary>
''' Interface IConnector.
''' Implement this interface to develop a new connector for XML export
''' </summary>
Public Interface IConnector

    ''' <summary>
    ''' This method is called when connector is processed with Exporting Images.
    ''' </summary>
    ''' <param name="oBackendDocument"></param>
    Sub ExportImages(ByVal oBackendDocument As IBackendDocument)

    ''' <summary>
    ''' This method is called when connector is processed with Exporting xml.
    ''' </summary>
    ''' <param name="oBackendDocument"></param>
    ''' <param name="lstDocumentElement"></param>
    Sub ExportXml(ByVal oBackendDocument As IBackendDocument, ByVal lstDocumentElement As List(Of IDocumentElement))

    ''' <summary>
    ''' This method is called when connector is processed with Xml Definition.
    ''' </summary>
    ''' <param name="oBackendDocument"></param>
    Sub ExportXmlDefinition(ByVal oBackendDocument As IBackendDocument)

    ''' <summary>
    ''' This method is called when Xml Export failed.
    ''' </summary>
    Sub RollbackExported()

End Interface
