' Declares a WCF service contract for looking up a license by serial and API key. The same
' operation comes in a blocking form and a task-based form, so a client proxy can call either one.
Option Strict On
Option Explicit On

Namespace GardeMex
    
    ''' <summary>
    ''' The client endpoint configuration must name this contract as GardeMex.IService.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     Global.System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GardeMex.IService")>  _
    Public Interface IService
        
        ''' <summary>
        ''' The SOAP Action and ReplyAction strings must match the service's, or calls will fail to
        ''' dispatch. The reply is returned as a plain string.
        ''' </summary>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetLicenseBySerial", ReplyAction:="http://tempuri.org/IService/GetLicenseBySerialResponse")>  _
        Function GetLicenseBySerial(ByVal serial As String, ByVal apikey As String) As String
        
        ''' <summary>
        ''' Uses the same Action as the synchronous method, so both map to one wire operation. The
        ''' Task completes with that operation's string reply.
        ''' </summary>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService/GetLicenseBySerial", ReplyAction:="http://tempuri.org/IService/GetLicenseBySerialResponse")>  _
        Function GetLicenseBySerialAsync(ByVal serial As String, ByVal apikey As String) As System.Threading.Tasks.Task(Of String)
    End Interface
End Namespace
