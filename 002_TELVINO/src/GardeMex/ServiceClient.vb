' WCF client proxy for the licensing service contract IService. The constructors only choose the
' endpoint configuration name, address or binding handed to ClientBase. Each method forwards its
' arguments unchanged to the channel that ClientBase creates.
Imports System.Xml.Serialization

Namespace GardeMex
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ServiceClient
        Inherits System.ServiceModel.ClientBase(Of TELVINO.GardeMex.IService)
        Implements TELVINO.GardeMex.IService
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Sends the serial and API key to the service and returns its reply string as is; faults
        ''' and communication errors surface as exceptions from the channel.
        ''' </summary>
        Public Function GetLicenseBySerial(ByVal serial As String, ByVal apikey As String) As String Implements TELVINO.GardeMex.IService.GetLicenseBySerial
            Return MyBase.Channel.GetLicenseBySerial(serial, apikey)
        End Function
        
        ''' <summary>
        ''' Sends the same request as GetLicenseBySerial, returning a Task that completes with the
        ''' reply.
        ''' </summary>
        Public Function GetLicenseBySerialAsync(ByVal serial As String, ByVal apikey As String) As System.Threading.Tasks.Task(Of String) Implements TELVINO.GardeMex.IService.GetLicenseBySerialAsync
            Return MyBase.Channel.GetLicenseBySerialAsync(serial, apikey)
        End Function
    End Class
End Namespace
