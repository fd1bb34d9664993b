' Defines six data contracts for the modules service, each made of string properties.
' DCAplicacion, DCModulo and DCVersion hold records with identifiers and either dates or version
' text. PonIDSerie, PonDatoRegistro and PonIDMaquina hold identifier strings such as IDCaller,
' IDSerie and IDMaquina. Every class follows one pattern: private fields store the values,
' DataMember properties map them to XML elements in a shared contract namespace, and setters raise
' PropertyChanged when the stored reference changes. ExtensionData keeps any elements the service
' sends that a class does not declare, so they go back out when the object is re-sent. The classes
' do not reference one another.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Namespace ServRefModulos
    
    ''' <summary>
    ''' Name and Namespace in the attribute fix the XML contract name, so renaming this class in
    ''' code leaves the wire format unchanged. DebuggerStepThrough makes the debugger step over its
    ''' members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DCAplicacion", [Namespace]:="http://soluciones.ib"),  _
     System.SerializableAttribute()>  _
    Public Class DCAplicacion
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' DataContractSerializer fills this with elements it cannot map to a member. NonSerialized
        ''' excludes it from the formatter path that Serializable enables, so a binary copy of the
        ''' object drops those elements.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a formatter deserialize a stream that lacks this field, leaving it
        ''' Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDAplicacionField As String
        
        ''' <summary>
        ''' Both date fields are kept as text and never parsed here, so any format the service
        ''' sends, or an empty string, is accepted as it is.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FechaFinSoporteField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FechaCaducidadField As String
        
        ''' <summary>
        ''' Browsable(False) hides this from property grids. Unlike the data properties, its setter
        ''' raises no PropertyChanged.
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
        ''' A member without an Order sorts before the ordered ones, so the elements come as
        ''' IDAplicacion, FechaFinSoporte, FechaCaducidad. Changing any Order value changes the XML
        ''' layout the service has to match.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IDAplicacion() As String
            Get
                Return Me.IDAplicacionField
            End Get
            Set
                ' Compares references, not text. With the field at Nothing, assigning Nothing
                ' raises nothing and assigning a string raises PropertyChanged. Assigning that
                ' same instance again raises nothing, while assigning an equal but separate string
                ' raises it again.
                If (Object.ReferenceEquals(Me.IDAplicacionField, value) <> true) Then
                    Me.IDAplicacionField = value
                    Me.RaisePropertyChanged("IDAplicacion")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order:=1 puts this after every unordered member; if two members had the same Order, they
        ''' would fall back to name order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Property FechaFinSoporte() As String
            Get
                Return Me.FechaFinSoporteField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FechaFinSoporteField, value) <> true) Then
                    Me.FechaFinSoporteField = value
                    Me.RaisePropertyChanged("FechaFinSoporte")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Property FechaCaducidad() As String
            Get
                Return Me.FechaCaducidadField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FechaCaducidadField, value) <> true) Then
                    Me.FechaCaducidadField = value
                    ' Raised after the field is stored, so a handler that reads FechaCaducidad
                    ' already sees the new value.
                    Me.RaisePropertyChanged("FechaCaducidad")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously on the thread that set the property; with no subscribers,
        ''' RaiseEvent does nothing.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so a derived class can announce changes to its own members. The name passed
        ''' must match a property name exactly for data bindings to refresh the right value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Uses the same contract namespace as DCAplicacion. Unlike oModulo it has no Estado member, so
    ''' an Estado element received from the service would end up in ExtensionData.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DCModulo", [Namespace]:="http://soluciones.ib"),  _
     System.SerializableAttribute()>  _
    Public Class DCModulo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDModuloField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FechaFinField As String
        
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
        ''' Unordered, so it comes before FechaFin, whose Order is 1; the elements come as IDModulo
        ''' then FechaFin.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IDModulo() As String
            Get
                Return Me.IDModuloField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDModuloField, value) <> true) Then
                    Me.IDModuloField = value
                    Me.RaisePropertyChanged("IDModulo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Property FechaFin() As String
            Get
                Return Me.FechaFinField
            End Get
            Set
                ' No validation is done; any string, even one that is not a date, is stored and
                ' announced.
                If (Object.ReferenceEquals(Me.FechaFinField, value) <> true) Then
                    Me.FechaFinField = value
                    Me.RaisePropertyChanged("FechaFin")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each instance raises only its own event, so a handler attached to one DCModulo hears
        ''' nothing from other instances.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Neither member sets Order, so both are written in ordinal name order, with IDVersion before
    ''' Version.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DCVersion", [Namespace]:="http://soluciones.ib"),  _
     System.SerializableAttribute()>  _
    Public Class DCVersion
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDVersionField As String
        
        ''' <summary>
        ''' Kept as text; nothing here parses it as a version number, so "1.0" and "1.00" are
        ''' different values.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VersionField As String
        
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
        Public Property IDVersion() As String
            Get
                Return Me.IDVersionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDVersionField, value) <> true) Then
                    Me.IDVersionField = value
                    Me.RaisePropertyChanged("IDVersion")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Version() As String
            Get
                Return Me.VersionField
            End Get
            Set
                ' Setting Nothing over a stored value raises PropertyChanged named Version;
                ' setting Nothing again raises nothing, because both references are Nothing.
                If (Object.ReferenceEquals(Me.VersionField, value) <> true) Then
                    Me.VersionField = value
                    Me.RaisePropertyChanged("Version")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Two identifier strings, written in ordinal order as IDCaller then IDSerie. A member left at
    ''' Nothing is still written as a nil element, because EmitDefaultValue keeps its default of
    ''' True.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PonIDSerie", [Namespace]:="http://soluciones.ib"),  _
     System.SerializableAttribute()>  _
    Public Class PonIDSerie
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Starts as Nothing and carries whatever caller identifier is assigned, with no check on
        ''' length or content.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDCallerField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDSerieField As String
        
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
        Public Property IDSerie() As String
            Get
                Return Me.IDSerieField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDSerieField, value) <> true) Then
                    Me.IDSerieField = value
                    Me.RaisePropertyChanged("IDSerie")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' None of the five members sets Order, so ordinal name sorting puts upper case before lower
    ''' case. The order is IDCaller, IDMaquina, IDSerie, Registro, and then aplicacion last, because
    ''' its lower-case 'a' sorts after 'R'.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PonDatoRegistro", [Namespace]:="http://soluciones.ib"),  _
     System.SerializableAttribute()>  _
    Public Class PonDatoRegistro
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDCallerField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDMaquinaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDSerieField As String
        
        ''' <summary>
        ''' Free text, with no length or format limit applied here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RegistroField As String
        
        ''' <summary>
        ''' The DataMember gives no Name, so the element is called aplicacion in lower case, exactly
        ''' like the property; renaming the property renames the element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private aplicacionField As String
        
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
                ' The event carries the property name as a literal string, so renaming IDCaller
                ' without updating the literal leaves handlers listening for the old name.
                If (Object.ReferenceEquals(Me.IDCallerField, value) <> true) Then
                    Me.IDCallerField = value
                    Me.RaisePropertyChanged("IDCaller")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IDMaquina() As String
            Get
                Return Me.IDMaquinaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDMaquinaField, value) <> true) Then
                    Me.IDMaquinaField = value
                    Me.RaisePropertyChanged("IDMaquina")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The same serial identifier appears in PonIDSerie and PonIDMaquina, but each class holds
        ''' its own copy, and nothing here keeps them in step.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IDSerie() As String
            Get
                Return Me.IDSerieField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDSerieField, value) <> true) Then
                    Me.IDSerieField = value
                    Me.RaisePropertyChanged("IDSerie")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Registro() As String
            Get
                Return Me.RegistroField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RegistroField, value) <> true) Then
                    Me.RegistroField = value
                    Me.RaisePropertyChanged("Registro")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property aplicacion() As String
            Get
                Return Me.aplicacionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.aplicacionField, value) <> true) Then
                    Me.aplicacionField = value
                    Me.RaisePropertyChanged("aplicacion")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised once for each effective change to any of the five members; changing ExtensionData
        ''' never raises it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries the same three identifiers as the first three members of PonDatoRegistro but under
    ''' its own contract name, so an instance of one type cannot be passed where the other is
    ''' expected.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PonIDMaquina", [Namespace]:="http://soluciones.ib"),  _
     System.SerializableAttribute()>  _
    Public Class PonIDMaquina
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDCallerField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDMaquinaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDSerieField As String
        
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
        ''' First of the three unordered members in ordinal comparison: IDCaller, IDMaquina,
        ''' IDSerie.
        ''' </summary>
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
        Public Property IDMaquina() As String
            Get
                Return Me.IDMaquinaField
            End Get
            Set
                ' If a PropertyChanged handler assigns the same instance back to IDMaquina, the
                ' reference check stops the recursion; a different instance would raise the event
                ' again.
                If (Object.ReferenceEquals(Me.IDMaquinaField, value) <> true) Then
                    Me.IDMaquinaField = value
                    Me.RaisePropertyChanged("IDMaquina")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IDSerie() As String
            Get
                Return Me.IDSerieField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IDSerieField, value) <> true) Then
                    Me.IDSerieField = value
                    Me.RaisePropertyChanged("IDSerie")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' PropertyChangedEventArgs carries only the name, so handlers must read the property again
        ''' to get the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
