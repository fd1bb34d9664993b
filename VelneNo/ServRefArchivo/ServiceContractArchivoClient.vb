' Typed client for the archive service contract. Each constructor only chooses how ClientBase
' finds its endpoint: from configuration, from a configuration name plus an address, or from an
' explicit binding and address. GetFile forwards the caller and the name over the channel that
' ClientBase opens and returns the stream the service sends back.
Option Strict On
Option Explicit On


Namespace ServRefArchivo
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ServiceContractArchivoClient
        Inherits System.ServiceModel.ClientBase(Of VelneNo.ServRefArchivo.ServiceContractArchivo)
        Implements VelneNo.ServRefArchivo.ServiceContractArchivo
        
        ''' <summary>
        ''' Reads the single endpoint configured for this contract from the application
        ''' configuration.
        ''' </summary>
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
        ''' Blocks until the service replies. Communication failures and faults reach the caller as
        ''' exceptions, and the returned stream is left open for the caller to read and close.
        ''' </summary>
        Public Function GetFile(ByVal Caller As String, ByVal Nombre As String) As System.IO.Stream Implements VelneNo.ServRefArchivo.ServiceContractArchivo.GetFile
            Return MyBase.Channel.GetFile(Caller, Nombre)
        End Function
    End Class
End Namespace
