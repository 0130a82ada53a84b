' Stand-in for the FileNet content engine web service FNCEWS40: hosts ContentEngineService on loopback over SOAP 1.2 XML.
Imports System.IO
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports Galtarix.FileNet.Connector.FileNetMtomWs

Public Module Program

    ''' <summary>
    ''' FNCEWS40 [store folder] [url]: the folder (default $FNCEWS40_STORE) holds ContentEngine.xml
    ''' and the documents' content; the URL defaults to http://127.0.0.1:18760/wsi/FNCEWS40MTOM/.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        Dim storeFolder As String = If(args.Length > 0, args(0), Environment.GetEnvironmentVariable("FNCEWS40_STORE"))
        Dim url As String = If(args.Length > 1, args(1), "http://127.0.0.1:18760/wsi/FNCEWS40MTOM/")
        If String.IsNullOrEmpty(storeFolder) OrElse Not File.Exists(Path.Combine(storeFolder, ContentEngineService.StateFile)) Then
            Console.Error.WriteLine("usage: FNCEWS40 <store folder holding {0}> [url]", ContentEngineService.StateFile)
            Return 2
        End If
        Using host As ServiceHost = Start(storeFolder, url)
            Console.WriteLine("FNCEWS40 stand-in listening on {0}, store {1}", url, storeFolder)
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
        Return 0
    End Function

    ''' <summary>Opens the service for the store folder at the URL.</summary>
    Public Function Start(ByVal storeFolder As String, ByVal url As String) As ServiceHost
        Dim host As New ServiceHost(New ContentEngineService(storeFolder))
        Dim transport As New HttpTransportBindingElement With {.MaxReceivedMessageSize = Integer.MaxValue, .MaxBufferSize = Integer.MaxValue}
        Dim binding As New CustomBinding(New TextMessageEncodingBindingElement(MessageVersion.Soap12, Text.Encoding.UTF8), transport)
        host.AddServiceEndpoint(GetType(FNCEWS40PortType), binding, url)
        host.Open()
        Return host
    End Function
End Module
