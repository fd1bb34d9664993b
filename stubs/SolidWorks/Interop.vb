' STAND-IN: SolidWorks, the CAD host, cannot be had. These are the interop namespaces the add-in
' imports, with only the members it calls, carried out by a small host (Anfitrion.vb) so that the
' add-in's own code runs.
Imports System.IO
Imports System.Reflection

Namespace Interop.swconst

    Public Enum swDocumentTypes_e
        swDocNONE = 0
        swDocPART = 1
        swDocASSEMBLY = 2
        swDocDRAWING = 3
    End Enum

    Public Enum swCommandTabButtonTextDisplay_e
        swCommandTabButton_TextBelow = 1
    End Enum

End Namespace

Namespace Interop.swpublished

    ''' <summary>
    ''' What the host calls on an add-in.
    ''' </summary>
    Public Interface SwAddin
        Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean
        Function DisconnectFromSW() As Boolean
    End Interface

    <AttributeUsage(AttributeTargets.Class)>
    Public Class SwAddinAttribute
        Inherits Attribute
        Public Property Description As String
        Public Property Title As String
        Public Property LoadAtStartup As Boolean
    End Class

End Namespace

Namespace Interop.sldworks

    ''' <summary>
    ''' The host application as the add-in sees it.
    ''' </summary>
    Public Class SldWorks
        Public ReadOnly Property RevisionNumber As String
        Public Property ActiveDoc As ModelDoc2
        ''' <summary>What the host reports (macro runs); the host window shows it.</summary>
        Public Event Informe(ByVal Texto As String)
        Public ReadOnly Comandos As New ICommandManager
        Public Panel As TaskpaneView
        Public Callbacks As Object

        Public Sub New(ByVal Revision As String)
            RevisionNumber = Revision
        End Sub

        ''' <summary>
        ''' The module handle and cookie are ignored here; only the callback object is kept, and the
        ''' call always returns True.
        ''' </summary>
        Public Function SetAddinCallbackInfo(ByVal ModuleHandle As Long, ByVal AddinCallbacks As Object, ByVal Cookie As Integer) As Boolean
            Callbacks = AddinCallbacks
            Return True
        End Function

        Public Function GetCommandManager(ByVal Cookie As Integer) As ICommandManager
            Return Comandos
        End Function

        Public Function GetProcessID() As Integer
            Return Process.GetCurrentProcess().Id
        End Function

        ''' <summary>
        ''' Unlike SolidWorks, which runs the named procedure of the macro, this only checks that
        ''' the file exists and raises Informe; ModuleName and ProcedureName are ignored.
        ''' </summary>
        Public Function RunMacro(ByVal FilePathName As String, ByVal ModuleName As String, ByVal ProcedureName As String) As Boolean
            If Not File.Exists(FilePathName) Then Return False
            RaiseEvent Informe("Macro ejecutada: " & FilePathName)
            Return True
        End Function

        Public Function CreateTaskpaneView2(ByVal Bitmap As String, ByVal ToolTip As String) As TaskpaneView
            Panel = New TaskpaneView With {.Titulo = ToolTip}
            Return Panel
        End Function

        ''' <summary>
        ''' The command's enable state, asked of the add-in's enable callback (none: enabled).
        ''' </summary>
        Public Function Habilitado(ByVal Comando As Comando) As Boolean
            If String.IsNullOrEmpty(Comando.Habilitar) Then Return True
            ' Any nonzero answer counts as enabled here, whereas SolidWorks reads 2 as selected
            ' but disabled, so such a command would show as enabled in this stub.
            Return CLng(Callbacks.GetType().GetMethod(Comando.Habilitar, Type.EmptyTypes).Invoke(Callbacks, Nothing)) <> 0
        End Function

        ''' <summary>
        ''' Runs the command's callback by name (its parameterless overload).
        ''' </summary>
        Public Sub Ejecutar(ByVal Comando As Comando)
            Callbacks.GetType().GetMethod(Comando.Callback, Type.EmptyTypes).Invoke(Callbacks, Nothing)
        End Sub

        ''' <summary>
        ''' The commands shown for the active document type: its tab's boxes, or with no document
        ''' the command groups' toolbars.
        ''' </summary>
        Public Function ComandosVisibles() As List(Of Comando)
            Dim tipo As Integer = If(ActiveDoc Is Nothing, swconst.swDocumentTypes_e.swDocNONE, ActiveDoc.GetType())
            Dim pestana As ICommandTab = Comandos.GetCommandTab(tipo, Nothing)
            If pestana Is Nothing Then
                Return Comandos.Grupos.Where(Function(g) g.HasToolbar).SelectMany(Function(g) g.Items).ToList()
            End If
            Return pestana.Cajas.SelectMany(Function(c) c.Ids).Select(Function(id) Comandos.DameComando(id)).Where(Function(c) c IsNot Nothing).ToList()
        End Function
    End Class

    Public Class Comando
        Public Id As Integer
        Public Nombre As String
        Public Sugerencia As String
        Public Callback As String
        Public Habilitar As String
    End Class

    Public Class ICommandManager
        Public ReadOnly Grupos As New List(Of ICommandGroup)
        Public ReadOnly Pestanas As New List(Of ICommandTab)
        Private UltimoId As Integer = 1000

        Friend Function NuevoId() As Integer
            UltimoId += 1
            Return UltimoId
        End Function

        Public Function DameComando(ByVal Id As Integer) As Comando
            Return Grupos.SelectMany(Function(g) g.Items).FirstOrDefault(Function(c) c.Id = Id)
        End Function

        Public Function CreateCommandGroup2(ByVal UserID As Integer, ByVal Title As String, ByVal ToolTip As String, ByVal Hint As String,
                                            ByVal Position As Integer, ByVal IgnorePreviousVersion As Boolean, ByRef Errors As Integer) As ICommandGroup
            Dim grupo As New ICommandGroup(Me) With {.UserID = UserID, .Title = Title}
            Grupos.Add(grupo)
            ' Errors is always 0 and Position and IgnorePreviousVersion are ignored, so no failure
            ' of SolidWorks's own group creation can be seen here.
            Errors = 0
            Return grupo
        End Function

        Public Function RemoveCommandGroup(ByVal UserID As Integer) As Boolean
            Return Grupos.RemoveAll(Function(g) g.UserID = UserID) > 0
        End Function

        ''' <summary>The tab of that document type (with that name, when one is given).</summary>
        Public Function GetCommandTab(ByVal DocumentType As Integer, ByVal Name As String) As ICommandTab
            Return Pestanas.FirstOrDefault(Function(p) p.DocumentType = DocumentType AndAlso (Name Is Nothing OrElse p.Name = Name))
        End Function

        Public Function AddCommandTab(ByVal DocumentType As Integer, ByVal Name As String) As ICommandTab
            Dim pestana As New ICommandTab With {.DocumentType = DocumentType, .Name = Name}
            Pestanas.Add(pestana)
            Return pestana
        End Function

        Public Function RemoveCommandTab(ByVal Tab As ICommandTab) As Boolean
            Return Pestanas.Remove(Tab)
        End Function
    End Class

    Public Class ICommandGroup
        Private ReadOnly Gestor As ICommandManager
        Public ReadOnly Items As New List(Of Comando)
        Public Property UserID As Integer
        Public Property Title As String
        Public Property LargeIconList As String
        Public Property SmallIconList As String
        Public Property LargeMainIcon As String
        Public Property SmallMainIcon As String
        Public Property HasToolbar As Boolean
        Public Property HasMenu As Boolean
        Public Property Activo As Boolean

        Friend Sub New(ByVal Gestor As ICommandManager)
            Me.Gestor = Gestor
        End Sub

        ''' <summary>Adds a command; the result is its index in the group.</summary>
        Public Function AddCommandItem2(ByVal Name As String, ByVal Position As Integer, ByVal HintString As String, ByVal ToolTip As String,
                                        ByVal ImageListIndex As Integer, ByVal CallbackFunction As String, ByVal EnableMethod As String,
                                        ByVal UserID As Integer, ByVal MenuTBOption As Integer) As Integer
            ' The command gets its ID at once, while in SolidWorks CommandID is only meaningful
            ' after the group's Activate; Position, ToolTip, ImageListIndex, UserID and
            ' MenuTBOption are ignored.
            Items.Add(New Comando With {.Id = Gestor.NuevoId(), .Nombre = Name, .Sugerencia = HintString, .Callback = CallbackFunction, .Habilitar = EnableMethod})
            Return Items.Count - 1
        End Function

        Public ReadOnly Property CommandID(ByVal Index As Integer) As Integer
            Get
                Return Items(Index).Id
            End Get
        End Property

        Public Function Activate() As Boolean
            Activo = True
            Return True
        End Function
    End Class

    Public Class ICommandTab
        Public DocumentType As Integer
        Public Name As String
        Public ReadOnly Cajas As New List(Of CommandTabBox)

        Public Function AddCommandTabBox() As CommandTabBox
            Dim caja As New CommandTabBox
            Cajas.Add(caja)
            Return caja
        End Function
    End Class

    Public Class CommandTabBox
        Public ReadOnly Ids As New List(Of Integer)

        ''' <summary>
        ''' TextType is ignored, so button text placement has no effect here.
        ''' </summary>
        Public Function AddCommands(ByVal CommandIDs As Integer(), ByVal TextType As Integer()) As Boolean
            Ids.AddRange(CommandIDs)
            Return True
        End Function
    End Class

    ''' <summary>
    ''' The task pane. AddControl makes the class whose ProgId or full name fits, or Nothing when
    ''' it cannot be made, as the real host answers.
    ''' </summary>
    Public Class TaskpaneView
        Public Titulo As String
        Public Control As Object
        Public Visible As Boolean
        Public ErrorControl As String

        Public Function AddControl(ByVal ProgId As String, ByVal LicenseKey As String) As Object
            Try
                Dim tipo As Type = AppDomain.CurrentDomain.GetAssemblies().SelectMany(AddressOf Tipos).FirstOrDefault(
                    Function(t) t.FullName = ProgId OrElse CType(t.GetCustomAttribute(GetType(Runtime.InteropServices.ProgIdAttribute)), Runtime.InteropServices.ProgIdAttribute)?.Value = ProgId)
                Control = Activator.CreateInstance(tipo)
            Catch ex As Exception
                ErrorControl = If(ex.InnerException, ex).Message
                Control = Nothing
            End Try
            Return Control
        End Function

        ''' <summary>The types of an assembly that can be loaded.</summary>
        Private Shared Function Tipos(ByVal Ensamblado As Assembly) As IEnumerable(Of Type)
            Try
                Return Ensamblado.GetTypes()
            Catch ex As ReflectionTypeLoadException
                Return ex.Types.Where(Function(t) t IsNot Nothing)
            End Try
        End Function

        Public Function GetControl() As Object
            Return Control
        End Function

        Public Function ShowView() As Boolean
            Visible = True
            Return True
        End Function

        Public Function HideView() As Boolean
            Visible = False
            Return True
        End Function

        Public Function DeleteView() As Boolean
            ' This only hides the pane, where SolidWorks removes it.
            Visible = False
            Return True
        End Function
    End Class

    Public Class ModelDoc2
        Private ReadOnly Tipo As Integer

        Public Sub New(ByVal Tipo As Integer)
            Me.Tipo = Tipo
        End Sub

        ''' <summary>The document type (swDocumentTypes_e).</summary>
        Public Shadows Function [GetType]() As Integer
            Return Tipo
        End Function
    End Class

End Namespace

Namespace Global.SolidWorksTools.File

    Public Class BitmapHandler
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
