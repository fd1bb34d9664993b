' Declares a WCF service contract with a single operation that sends a caller string and a name
' string and gets the reply body back as a Stream; ConfigurationName ties it to client endpoint
' configuration.
Option Strict On
Option Explicit On


Namespace ServRefArchivo
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://soluciones.ib", ConfigurationName:="ServRefArchivo.ServiceContractArchivo")>  _
    Public Interface ServiceContractArchivo
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://soluciones.ib/ServiceContractArchivo/GetFile", ReplyAction:="http://soluciones.ib/ServiceContractArchivo/GetFileResponse")>  _
        Function GetFile(ByVal Caller As String, ByVal Nombre As String) As Global.System.IO.Stream
    End Interface
    
End Namespace
