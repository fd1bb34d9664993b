Option Strict On
Option Explicit On


Namespace ServRefModulos

    ''' <summary>
    ''' Message contracts of ServiceContractModulo. A request wraps the data contract of the same
    ''' name; a response carries the operation's result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="PonIDSerie", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class PonIDSerie1
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public PonIDSerie As VelneNo.ServRefModulos.PonIDSerie
        
        ''' <summary>
        ''' Leaves the field Nothing; assign it before the request is sent, or use the other
        ''' constructor.
        ''' </summary>
        Public Sub New()
            ' Calls Object's constructor, the same call VB would make implicitly; every
            ' constructor in these classes does this.
            MyBase.New
        End Sub
        
        Public Sub New(ByVal PonIDSerie As VelneNo.ServRefModulos.PonIDSerie)
            MyBase.New
            ' Me. is needed because the parameter shadows the field; without it the parameter
            ' would be assigned to itself and the field would stay Nothing.
            Me.PonIDSerie = PonIDSerie
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="PonDatoRegistro", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class PonDatoRegistro1
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public PonDatoRegistro As VelneNo.ServRefModulos.PonDatoRegistro
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal PonDatoRegistro As VelneNo.ServRefModulos.PonDatoRegistro)
            MyBase.New
            ' Stores the reference it is given, so the request carries whatever the
            ' PonDatoRegistro object holds when it is sent.
            Me.PonDatoRegistro = PonDatoRegistro
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="PonIDMaquina", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class PonIDMaquina1
        
        ''' <summary>
        ''' A public field, not a property; the MessageBodyMember attribute on it is what puts it in
        ''' the message body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public PonIDMaquina As VelneNo.ServRefModulos.PonIDMaquina
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal PonIDMaquina As VelneNo.ServRefModulos.PonIDMaquina)
            MyBase.New
            ' Same pattern as the other request wrappers: the single data contract becomes the one
            ' body member.
            Me.PonIDMaquina = PonIDMaquina
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="datosRegistro", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class datosRegistro1
        
        ''' <summary>
        ''' The wrapper datosRegistro starts in lower case; XML names are case-sensitive, so this
        ''' name and the member name must match the service's exactly.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public datosRegistro As VelneNo.ServRefModulos.datosRegistro
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal datosRegistro As VelneNo.ServRefModulos.datosRegistro)
            MyBase.New
            ' Without Me. the assignment would target the parameter, since the parameter and the
            ' field share the name datosRegistro.
            Me.datosRegistro = datosRegistro
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="PonNombreApp", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class PonNombreApp1
        
        ''' <summary>
        ''' Ejemplo passes New PonNombreApp1(New PonNombreApp With {.IDCaller = "Ejemplo",
        ''' .NombreApp = aplicacion}) to dameUltimaVersion, so this field carries IDCaller and
        ''' NombreApp to the service.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public PonNombreApp As VelneNo.ServRefModulos.PonNombreApp
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Ejemplo uses this constructor, which builds the request wrapper in one expression.
        ''' </summary>
        Public Sub New(ByVal PonNombreApp As VelneNo.ServRefModulos.PonNombreApp)
            MyBase.New
            Me.PonNombreApp = PonNombreApp
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DameAplicacionesResponse", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class DameAplicacionesResponse
        
        ''' <summary>
        ''' An array of DCAplicacion, not a List; its items are filled from the children of the
        ''' DameAplicacionesResult element, in document order.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public DameAplicacionesResult As VelneNo.ServRefModulos.DCAplicacion()
        
        ''' <summary>
        ''' Built this way the array is Nothing, not empty, so check for Nothing before taking its
        ''' Length.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DameAplicacionesResult As VelneNo.ServRefModulos.DCAplicacion())
            MyBase.New
            Me.DameAplicacionesResult = DameAplicacionesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DameModulosResponse", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class DameModulosResponse
        
        ''' <summary>
        ''' Like DameAplicacionesResponse, the result is a single array member, here of DCModulo.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public DameModulosResult As VelneNo.ServRefModulos.DCModulo()
        
        ''' <summary>
        ''' The array stays Nothing until it is assigned or read from a reply.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DameModulosResult As VelneNo.ServRefModulos.DCModulo())
            MyBase.New
            Me.DameModulosResult = DameModulosResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="registradoResponse", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class registradoResponse
        
        ''' <summary>
        ''' A Boolean field, so it can never be Nothing; a response made with the parameterless
        ''' constructor reads as False.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public registradoResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal registradoResult As Boolean)
            MyBase.New
            ' Copies the value; later changes to the argument do not reach this field.
            Me.registradoResult = registradoResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="esDeBradedorResponse", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class esDeBradedorResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public esDeBradedorResult As Boolean
        
        ''' <summary>
        ''' Leaves esDeBradedorResult False until it is set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal esDeBradedorResult As Boolean)
            MyBase.New
            Me.esDeBradedorResult = esDeBradedorResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="fenmeTroResponse", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class fenmeTroResponse
        
        ''' <summary>
        ''' A single Boolean result; the wrapper name fenmeTroResponse must match the element the
        ''' service returns.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public fenmeTroResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal fenmeTroResult As Boolean)
            MyBase.New
            Me.fenmeTroResult = fenmeTroResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="validadoResponse", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class validadoResponse
        
        ''' <summary>
        ''' Same shape as the other Boolean responses: one member at Order 0 inside the
        ''' validadoResponse wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public validadoResult As Boolean
        
        ''' <summary>
        ''' validadoResult starts False, so an unfilled response cannot be told apart from a False
        ''' answer.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal validadoResult As Boolean)
            MyBase.New
            Me.validadoResult = validadoResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="dameFechaRegistroResponse", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class dameFechaRegistroResponse
        
        ''' <summary>
        ''' Returned as a String, not a DateTime, so any conversion to a date is left to the caller.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public dameFechaRegistroResult As String
        
        ''' <summary>
        ''' dameFechaRegistroResult stays Nothing until it is set, so check for Nothing before using
        ''' it as text.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal dameFechaRegistroResult As String)
            MyBase.New
            Me.dameFechaRegistroResult = dameFechaRegistroResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="dameUltimaVersionResponse", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class dameUltimaVersionResponse
        
        ''' <summary>
        ''' Ejemplo reads this field straight from the result of dameUltimaVersion and prints it;
        ''' with no arguments the line reads "Última versión de Taladros: " followed by this string.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public dameUltimaVersionResult As String
        
        ''' <summary>
        ''' The string is Nothing here, and Ejemplo would then print an empty version.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal dameUltimaVersionResult As String)
            MyBase.New
            Me.dameUltimaVersionResult = dameUltimaVersionResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DameVersionResponse", WrapperNamespace:="http://soluciones.ib", IsWrapped:=true)>  _
    Partial Public Class DameVersionResponse
        
        ''' <summary>
        ''' An array of DCVersion; like the other array results it holds the items in the order the
        ''' reply lists them.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://soluciones.ib", Order:=0)>  _
        Public DameVersionResult As VelneNo.ServRefModulos.DCVersion()
        
        ''' <summary>
        ''' Leaves DameVersionResult Nothing rather than an empty array.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DameVersionResult As VelneNo.ServRefModulos.DCVersion())
            MyBase.New
            Me.DameVersionResult = DameVersionResult
        End Sub
    End Class
    
End Namespace
