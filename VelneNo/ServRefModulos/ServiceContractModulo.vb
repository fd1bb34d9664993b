' Holds the client side of a WCF modules service: two data-contract classes, the service contract
' ServiceContractModulo with nine operations, and a ClientBase proxy that forwards each call to
' its channel. Both data classes keep message elements they do not recognise in ExtensionData, so
' those elements are written back when the object is sent again. Both also raise PropertyChanged
' whenever a setter stores a different reference. The proxy's constructors pick the endpoint,
' either from configuration under the contract's ConfigurationName or from an explicit binding and
' address. Each operation takes one request object and returns one response object.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Namespace ServRefModulos
    
    ''' <summary>
    ''' Serialized under the contract name datosRegistro in the service namespace, so renaming the
    ''' class does not change the wire name. Marking it Serializable as well lets it go through
    ''' formatter-based serialization too.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="datosRegistro", [Namespace]:="http://soluciones.ib"),  _
     System.SerializableAttribute()>  _
    Public Class datosRegistro
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the extension data out of formatter-based serialization. The data
        ''' contract serializer reaches it through the IExtensibleDataObject interface instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a formatter-serialized stream that lacks this field still
        ''' deserialize, leaving the field Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDCallerField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private emailField As String
        
        ''' <summary>
        ''' Browsable(False) hides this plumbing property from property grids and designers.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataMember without Name, Order or IsRequired means the element is named IDCaller and may
        ''' be absent from an incoming message. In that case the property stays Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IDCaller() As String
            Get
                Return Me.IDCallerField
            End Get
            Set
                ' Compares references, not text. If a new String instance holding the same
                ' characters is assigned, it is stored and PropertyChanged still fires. Assigning
                ' Nothing when the field is already Nothing fires nothing.
                If (Object.ReferenceEquals(Me.IDCallerField, value) <> true) Then
                    Me.IDCallerField = value
                    Me.RaisePropertyChanged("IDCaller")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property email() As String
            Get
                Return Me.emailField
            End Get
            Set
                ' Same reference test as IDCaller: the email element is replaced and announced
                ' only when the assigned object is a different instance.
                If (Object.ReferenceEquals(Me.emailField, value) <> true) Then
                    Me.emailField = value
                    Me.RaisePropertyChanged("email")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Listeners receive the property name passed by the setter, for example "email". Those
        ''' names must match the property names for data binding to update.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so a derived class can announce its own changes. RaiseEvent does nothing when
        ''' no handler is attached, so setters work with no listeners.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as datosRegistro, except NombreApp replaces email. It is serialized under the
    ''' contract name PonNombreApp.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PonNombreApp", [Namespace]:="http://soluciones.ib"),  _
     System.SerializableAttribute()>  _
    Public Class PonNombreApp
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDCallerField As String
        
        ''' <summary>
        ''' Optional for formatter-based serialization, so older streams without an application name
        ''' still load with NombreApp as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NombreAppField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IDCaller() As String
            Get
                Return Me.IDCallerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDCallerField, value) <> true) Then
                    Me.IDCallerField = value
                    Me.RaisePropertyChanged("IDCaller")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NombreApp() As String
            Get
                Return Me.NombreAppField
            End Get
            Set
                ' Reference comparison as in the other setters: only a different String instance
                ' updates the field and raises PropertyChanged("NombreApp").
                If (Object.ReferenceEquals(Me.NombreAppField, value) <> true) Then
                    Me.NombreAppField = value
                    Me.RaisePropertyChanged("NombreApp")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' ConfigurationName is the contract value that client endpoint entries in configuration must
    ''' use for this interface. The Namespace is the service namespace the data contracts also use.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://soluciones.ib", ConfigurationName:="ServRefModulos.ServiceContractModulo")>  _
    Public Interface ServiceContractModulo
        
        ''' <summary>
        ''' The request Action is the bare operation name, while ReplyAction is namespace-qualified.
        ''' The service must dispatch on exactly these strings, so changing either side alone breaks
        ''' the match.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="DameAplicaciones", ReplyAction:="http://soluciones.ib/ServiceContractModulo/DameAplicacionesResponse")>  _
        Function DameAplicaciones(ByVal request As PonIDSerie1) As DameAplicacionesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="DameModulos", ReplyAction:="http://soluciones.ib/ServiceContractModulo/DameModulosResponse")>  _
        Function DameModulos(ByVal request As PonIDSerie1) As DameModulosResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="RegistrarAplicacion", ReplyAction:="http://soluciones.ib/ServiceContractModulo/RegistrarAplicacionResponse")>  _
        Function RegistrarAplicacion(ByVal request As PonDatoRegistro1) As registradoResponse
        
        ''' <summary>
        ''' Like DameAplicaciones and DameModulos, this takes the same PonIDSerie1 request type;
        ''' only the Action string selects which server operation runs.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="esDeBradedor", ReplyAction:="http://soluciones.ib/ServiceContractModulo/esDeBradedorResponse")>  _
        Function esDeBradedor(ByVal request As PonIDSerie1) As esDeBradedorResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="fenmeTro", ReplyAction:="http://soluciones.ib/ServiceContractModulo/fenmeTroResponse")>  _
        Function fenmeTro(ByVal request As PonIDSerie1) As fenmeTroResponse
        
        ''' <summary>
        ''' Takes PonIDMaquina1 rather than the PonIDSerie1 used by most other operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="dameFechaRegistro", ReplyAction:="http://soluciones.ib/ServiceContractModulo/dameFechaRegistroResponse")>  _
        Function dameFechaRegistro(ByVal request As PonIDMaquina1) As dameFechaRegistroResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="validado", ReplyAction:="http://soluciones.ib/ServiceContractModulo/validadoResponse")>  _
        Function validado(ByVal request As datosRegistro1) As validadoResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="dameUltimaVersion", ReplyAction:="http://soluciones.ib/ServiceContractModulo/dameUltimaVersionResponse")>  _
        Function dameUltimaVersion(ByVal request As PonNombreApp1) As dameUltimaVersionResponse
        
        ''' <summary>
        ''' On the wire the request action is "dameVersiones", with a lowercase d. The method name
        ''' has no effect on it. The reply action names DameVersionesResponse while the return type
        ''' is DameVersionResponse; only the attribute strings travel in messages.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="dameVersiones", ReplyAction:="http://soluciones.ib/ServiceContractModulo/DameVersionesResponse")>  _
        Function DameVersiones(ByVal request As PonNombreApp1) As DameVersionResponse
    End Interface
    
    ''' <summary>
    ''' The proxy adds no state of its own. Opening, closing and faulting of the connection come
    ''' from ClientBase, which opens the channel on first use if the caller has not opened it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ServiceContractModuloClient
        Inherits System.ServiceModel.ClientBase(Of VelneNo.ServRefModulos.ServiceContractModulo)
        Implements VelneNo.ServRefModulos.ServiceContractModulo
        
        ''' <summary>
        ''' Reads the endpoint for this contract from configuration. ClientBase requires that
        ''' exactly one endpoint for the contract be configured when no name is given.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects the configured endpoint whose name equals endpointConfigurationName, for use
        ''' when several endpoints share this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the binding and behaviours from the named endpoint but sends to remoteAddress,
        ''' which is parsed as a URI and replaces the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint entirely in code, so no configuration entry is read.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Each proxy method forwards the request to the channel and returns the service's reply.
        ''' Communication and fault exceptions raised by the channel reach the caller without being
        ''' caught here.
        ''' </summary>
        Public Function DameAplicaciones(ByVal request As PonIDSerie1) As DameAplicacionesResponse Implements VelneNo.ServRefModulos.ServiceContractModulo.DameAplicaciones
            Return MyBase.Channel.DameAplicaciones(request)
        End Function
        
        Public Function DameModulos(ByVal request As PonIDSerie1) As DameModulosResponse Implements VelneNo.ServRefModulos.ServiceContractModulo.DameModulos
            Return MyBase.Channel.DameModulos(request)
        End Function
        
        Public Function RegistrarAplicacion(ByVal request As PonDatoRegistro1) As registradoResponse Implements VelneNo.ServRefModulos.ServiceContractModulo.RegistrarAplicacion
            Return MyBase.Channel.RegistrarAplicacion(request)
        End Function
        
        Public Function esDeBradedor(ByVal request As PonIDSerie1) As esDeBradedorResponse Implements VelneNo.ServRefModulos.ServiceContractModulo.esDeBradedor
            Return MyBase.Channel.esDeBradedor(request)
        End Function
        
        Public Function fenmeTro(ByVal request As PonIDSerie1) As fenmeTroResponse Implements VelneNo.ServRefModulos.ServiceContractModulo.fenmeTro
            Return MyBase.Channel.fenmeTro(request)
        End Function
        
        Public Function dameFechaRegistro(ByVal request As PonIDMaquina1) As dameFechaRegistroResponse Implements VelneNo.ServRefModulos.ServiceContractModulo.dameFechaRegistro
            Return MyBase.Channel.dameFechaRegistro(request)
        End Function
        
        ''' <summary>
        ''' validado sends a datosRegistro1 request, a type distinct from the datosRegistro class
        ''' declared above.
        ''' </summary>
        Public Function validado(ByVal request As datosRegistro1) As validadoResponse Implements VelneNo.ServRefModulos.ServiceContractModulo.validado
            Return MyBase.Channel.validado(request)
        End Function
        
        Public Function dameUltimaVersion(ByVal request As PonNombreApp1) As dameUltimaVersionResponse Implements VelneNo.ServRefModulos.ServiceContractModulo.dameUltimaVersion
            Return MyBase.Channel.dameUltimaVersion(request)
        End Function
        
        ''' <summary>
        ''' Goes out with action "dameVersiones", as set on the interface, regardless of this
        ''' method's capitalisation.
        ''' </summary>
        Public Function DameVersiones(ByVal request As PonNombreApp1) As DameVersionResponse Implements VelneNo.ServRefModulos.ServiceContractModulo.DameVersiones
            Return MyBase.Channel.DameVersiones(request)
        End Function
    End Class
    
End Namespace
