' Turns a list of external tools into a SolidWorks add-in UI: it registers itself in the registry,
' and on connection builds one command group, a command tab per document type and a task pane.
' ConnectToSW reads the tool list through clsAuxiliarMireZo and fills parallel 1-based collections
' in list order. For each tool it adds a command item whose callback and enable names are
' "OpcionN" and "VisibilidadN". SolidWorks calls those public methods by name, and they pass N on
' to miOpcion and miVisibilidad. Those two read position N from the collections to check the
' active document and launch an executable, macro or DLL. DisconnectFromSW removes the group and
' pane and releases the COM references ConnectToSW stored, so the collections must be filled
' before any OpcionN runs.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports System.Runtime.InteropServices

''' <summary>
''' Add-In de Syvanix para SolidWorks
''' </summary>
<Guid("1355ED38-83B5-4ECA-B7AF-87990752654A"), ComVisible(True)> _
<SwAddin(Description:="Colección de herramientas para SolidWorks de Ixrinor", _
         Title:="CybeTro V2021", LoadAtStartup:=True)> _
Public Class SwAddin
    Implements SolidWorks.Interop.swpublished.SwAddin

    ''' <summary>
    ''' Instancia de SolidWorks (SldWorks.application).
    ''' </summary>
    ''' <remarks>La instancia de SW se actualiza al conectar con SolidWorks en Connect.
    ''' Como no se modifica en ningún otro sitio, conviene realizar una copia a una variable local</remarks>
    Friend Shared WithEvents iSwApp As SldWorks

    ''' <summary>
    ''' Gestor de comandos
    ''' </summary>
    Private iCmdMgr As ICommandManager
    ''' <summary>
    ''' Cookie SolidWorks hands to ConnectToSW; it is passed back to SetAddinCallbackInfo so
    ''' callbacks reach this instance.
    ''' </summary>
    Private addinID As Integer
    ''' <summary>
    ''' Created only at the end of a fully successful ConnectToSW, so OpenDocumentsTable returns
    ''' Nothing before that or when an earlier stage failed.
    ''' </summary>
    Private openDocs As Hashtable
    Private SwEventPtr As SldWorks

    Private iBmp As BitmapHandler
    Private iCookie As Long
    Private iToolbarID As Long

    ''' <summary>
    ''' Panel de tareas
    ''' </summary>
    Private WithEvents swTPV As TaskpaneView

    ''' <summary>
    ''' The same ID is given to CreateCommandGroup2 and to RemoveCommandGroup, so the group created
    ''' on connect is the one removed on disconnect.
    ''' </summary>
    Public Const mainCmdGroupID As Integer = 1
    Public Const mainItemID1 As Integer = 0
    Public Const mainItemID2 As Integer = 1
    Public Const flyoutGroupID As Integer = 91

    ''' <summary>
    ''' Serves as the command group name and hint, the tab name looked up for removal, the task pane
    ''' title, the message box caption and the base of the log file name (path + "CybeTro.log");
    ''' renaming it also renames the log and makes the old tabs unfindable by name.
    ''' </summary>
    Const Titulo As String = "CybeTro"
    ''' <summary>
    ''' Used as the name, hint and tooltip of the About command item added after the tool loop.
    ''' </summary>
    Const TituloAcercaDe As String = "Acerca de..."

    ''' <summary>
    ''' Instancia de SolidWorks (SldWorks.application).
    ''' </summary>
    ''' <remarks>verificar que es correcto el addin en cada momento en que se ejecute algún código</remarks>
    Public Property SwApp() As SldWorks
        Get
            ' Reads the Shared field, so every instance sees the same SolidWorks object; it is
            ' Nothing before ConnectToSW and after DisconnectFromSW.
            Return iSwApp
        End Get
        Set(ByVal value As SldWorks)
            iSwApp = value
        End Set
    End Property

    ''' <summary>
    ''' Administrador de comandos
    ''' </summary>
    ReadOnly Property CmdMgr() As ICommandManager
        Get
            ' Set during the third stage of ConnectToSW and cleared in DisconnectFromSW.
            Return iCmdMgr
        End Get
    End Property

    ''' <summary>
    ''' Documentos abiertos en SW
    ''' </summary>
    ReadOnly Property OpenDocumentsTable() As Hashtable
        Get
            ' Returns the table created in the fifth stage of ConnectToSW.
            Return openDocs
        End Get
    End Property

    ''' <summary>
    ''' Parallel collections filled in ConnectToSW in list order: position N in each describes the
    ''' same tool and is the N used by OpcionN and VisibilidadN. The four usage collections (None,
    ''' Prt, Asm, Drw) get one extra entry for About after the loop, so with 3 tools ColApps.Count
    ''' is 3 and ColAppsPrt.Count is 4.
    ''' </summary>
    Dim ColApps As Collection
    Dim ColFichero As Collection
    Dim ColAppsNone As Collection
    Dim ColAppsPrt As Collection
    Dim ColAppsAsm As Collection
    Dim ColAppsDrw As Collection
    Dim ColTipo As Collection

    ''' <summary>
    ''' Se usa para registrar el complemento SW
    ''' </summary>
    <ComRegisterFunctionAttribute()> _
    Public Shared Sub RegisterFunction(ByVal t As Type)
        Dim attributes As Object()
        Dim SWattr As SwAddinAttribute = Nothing
        ' Reads the SwAddin attribute declared on this class; if it were missing, SWattr stays
        ' Nothing and the first use of it below throws the NullReferenceException caught further
        ' down.
        attributes = Attribute.GetCustomAttributes(GetType(SwAddin), GetType(SwAddinAttribute))
        If attributes.Length > 0 Then
            SWattr = DirectCast(attributes(0), SwAddinAttribute)
        End If

        Try
            Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

            ' The key is named after the GUID of the type being registered, in braces; its default
            ' value 0 and its Description and Title are what SolidWorks shows in its add-in list.
            Dim keyname As String = "SOFTWARE\SolidWorks\Addins\{" & t.GUID.ToString() & "}"
            Dim addinkey As Microsoft.Win32.RegistryKey = hklm.CreateSubKey(keyname)
            addinkey.SetValue(Nothing, 0)
            addinkey.SetValue("Description", SWattr.Description)
            addinkey.SetValue("Title", SWattr.Title)

            ' The per-user AddInsStartup key stores LoadAtStartup as a DWORD default value,
            ' deciding whether SolidWorks loads the add-in when it starts.
            keyname = "Software\SolidWorks\AddInsStartup\{" & t.GUID.ToString() & "}"
            addinkey = hkcu.CreateSubKey(keyname)
            addinkey.SetValue(Nothing, SWattr.LoadAtStartup, Microsoft.Win32.RegistryValueKind.DWord)
        Catch e As NullReferenceException
            ' Writing under HKEY_LOCAL_MACHINE needs administrator rights; a refusal lands in the
            ' general Exception handler, and either handler only reports the problem, so
            ' registration does not throw back to the caller.
            Console.WriteLine("There was a problem registering this dll: SWattr is null.\n " & e.Message)
            MessageBox.Show("There was a problem registering this dll: SWattr is null.\n" & e.Message)
        Catch e As Exception
            Console.WriteLine("There was a problem registering this dll: " & e.Message)
            MessageBox.Show("There was a problem registering this dll: " & e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Se usa para desregistrar el complemento SW
    ''' </summary>
    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub UnregisterFunction(ByVal t As Type)
        Try
            Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim hkcu As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

            Dim keyname As String = "SOFTWARE\SolidWorks\Addins\{" & t.GUID.ToString() & "}"
            ' DeleteSubKey throws when the key does not exist, so a missing HKLM key skips the
            ' HKCU deletion below and goes straight to the handler.
            hklm.DeleteSubKey(keyname)

            keyname = "Software\SolidWorks\AddInsStartup\{" & t.GUID.ToString() & "}"
            hkcu.DeleteSubKey(keyname)
        Catch e As NullReferenceException
            Console.WriteLine("There was a problem unregistering this dll: SWattr is null.\n " & e.Message)
            MessageBox.Show("There was a problem unregistering this dll: SWattr is null.\n" & e.Message)
        Catch e As Exception
            Console.WriteLine("There was a problem unregistering this dll: " & e.Message)
            MessageBox.Show("There was a problem unregistering this dll: " & e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Inicializa el complemento asociado a la instancia de SolidWorks
    ''' </summary>
    ''' <param name="ThisSW">Instancia de SolidWorks con la que conectar</param>
    ''' <param name="Cookie">Id de nuestro complemento</param>
    Public Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.ConnectToSW
        ' Declared outside the loop because it is read after it: when the For loop ends, i equals
        ' listaApps.Count, and it stays 0 when there is no list.
        Dim i As Integer
        Dim listaApps As List(Of clGestLic.Aplicacion) = Nothing
        Dim pathAplicacion As String = ""

        ' Document types that each receive a command tab holding the same buttons.
        Dim TabButtonAsocIDs() As Integer = {swDocumentTypes_e.swDocASSEMBLY, _
                                             swDocumentTypes_e.swDocDRAWING, _
                                             swDocumentTypes_e.swDocPART}

        ' Command indices are sorted by Tipo into the Free, Std, Gold, other and About groups;
        ' each non-empty group becomes its own tab box, in that order.
        Dim commandGroupFree As New Collection
        Dim commandGroupStd As New Collection
        Dim commandGroupGold As New Collection
        Dim commandGroups As New Collection
        Dim commandGroupsAcerca As New Collection

        Dim IconoAcercaDe As Integer
        Dim commandGroupName As String = Titulo
        Dim commandGroupHint As String = Titulo

        Dim commandGroup As ICommandGroup
        Dim bmp As New BitmapHandler()

        ' ConnectToSW runs in five stages, and any failing stage returns False; the number (1) to
        ' (5) in the log and message tells which stage failed.
        Try
            'Configuración del complemento .NET
            iSwApp = ThisSW
            addinID = Cookie
            iCookie = Cookie

            'Setup callbacks
            iSwApp.SetAddinCallbackInfo(0, Me, addinID)

            ModUtil.SolidWorksApp = ThisSW
            ' pathAplicacion is joined directly with file names here and below, so the code relies
            ' on it ending with a directory separator.
            pathAplicacion = ModUtil.DamePathAplicacion()
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "SwAddIn::PathAplicacion=" & pathAplicacion)
        Catch ex As Exception
            ' If DamePathAplicacion itself failed, pathAplicacion is still empty and the log name
            ' is just "CybeTro.log".
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Se ha producido un error al inicializar el complemento " & Titulo & ".dll (1) (" & ex.Message & ")")
            MsgBox("Se ha producido un error al inicializar el complemento " & Titulo & ".dll (1)" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Titulo)
            Return False
        End Try

        Try
            'Load Apps configuration
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Empieza lectura de información de aplicaciones")
            Dim obj As New AuxiliarMireZo.clsAuxiliarMireZo
            ' Stores this DLL's file version; the About dialog receives it later.
            ModUtil.VersionMireZomatica = obj.DameVersionFichero(System.Reflection.Assembly.GetExecutingAssembly.Location)

            Dim contacto As String = Nothing
            Dim empresa As String = Nothing
            ' The three flags are set only when the user data is found; otherwise they keep
            ' whatever values they already had.
            If obj.DameInformacionUsuario(ModUtil.Email, contacto, empresa) Then
                ModUtil.Registrado = True
                ModUtil.InformadoEmail = True
                ModUtil.MantenimientoEnVigor = True
            End If

            ' AcercaDe does not assign listaApps, so the list stays as DameListaAplicacionesLocal
            ' left it; if it is Nothing, the loop below adds no tool items and only About is
            ' created.
            If Not obj.DameListaAplicacionesLocal(listaApps) Then
                AcercaDe(listaApps, ModUtil.VersionMireZomatica, ModUtil.Email, contacto, empresa)
            End If

        Catch ex As Exception
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Se ha producido un error al inicializar el complemento " & Titulo & ".dll (2) (" & ex.Message & ")")
            MsgBox("Se ha producido un error al inicializar el complemento " & Titulo & ".dll (2)" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Titulo)
            Return False
        End Try

        Try
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Se crea CommandManager")
            ' The command manager is obtained with the same cookie, tying the command group to
            ' this add-in.
            iCmdMgr = iSwApp.GetCommandManager(Cookie)

            Dim ConErr As Integer = 0
            ' Arguments are ID, title, tooltip, empty hint, position -1 and IgnorePreviousVersion
            ' True; the latter makes SolidWorks rebuild the group from this call instead of
            ' restoring a saved layout, so a changed tool list shows up.
            commandGroup = iCmdMgr.CreateCommandGroup2(mainCmdGroupID, _
                                                       commandGroupName, _
                                                       commandGroupHint, _
                                                       "", _
                                                       -1, True, ConErr)

            ' Each command's image index selects one tile of these icon strips; the list's Icono
            ' value is 1-based, hence the icono - 1 below.
            commandGroup.LargeIconList = pathAplicacion + "IbTools24.png"
            commandGroup.SmallIconList = pathAplicacion + "IbTools16.png"
            commandGroup.LargeMainIcon = pathAplicacion + "MireZo24.png"
            commandGroup.SmallMainIcon = pathAplicacion + "MireZo16.png"

            ' Passed as the menu/toolbar option of every item; 3 combines the menu (1) and toolbar
            ' (2) flags, so each command shows in both.
            Dim posMenu As Integer = 3

            ' Created anew on each connection, so a reconnect starts from empty collections
            ' instead of appending to old ones.
            ColApps = New Collection
            ColAppsNone = New Collection
            ColAppsPrt = New Collection
            ColAppsAsm = New Collection
            ColAppsDrw = New Collection
            ColFichero = New Collection
            ColTipo = New Collection

            If listaApps IsNot Nothing Then
                ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Se añaden CommandItems")
                For i = 0 To listaApps.Count - 1
                    Dim app As clGestLic.Aplicacion
                    app = listaApps(i)
                    ColApps.Add(app.NombreAplicacion)
                    ColAppsNone.Add(app.UsoNone)
                    ColAppsPrt.Add(app.UsoPart)
                    ColAppsAsm.Add(app.UsoAsm)
                    ColAppsDrw.Add(app.UsoDrw)
                    ColFichero.Add(app.NombreAplicacion + "." + app.Extension)
                    ColTipo.Add(app.Tipo)

                    ' For list index 0 the names are "Opcion1" and "Visibilidad1", matching
                    ' collection position 1; methods exist only for positions 1 to 25, so the list
                    ' must stay within 25 entries for every item to have a matching method.
                    Dim Opcion As String = "Opcion" & Format(i + 1, "")
                    Dim Visibilidad As String = "Visibilidad" & Format(i + 1, "")

                    Dim icono As Integer = app.Icono

                    ' The About entry still occupies a position in the collections, but here it
                    ' only supplies its icon; its command is added after the loop with the fixed
                    ' callback "AcercaDe".
                    If app.NombreAplicacion.Equals("AcercaDe", StringComparison.CurrentCultureIgnoreCase) Then
                        IconoAcercaDe = app.Icono
                    Else
                        ' An empty or null Tipo, like any value other than Free, Std or Gold (for
                        ' example a numeric launch type), puts the item in the generic group;
                        ' miOpcion later reads the same Tipo from ColTipo.
                        If String.IsNullOrEmpty(app.Tipo) Then
                            ' Arguments: name, position -1, hint, tooltip, zero-based image index,
                            ' callback, enable method, UserID and menu option. For the first tool
                            ' (i = 0, Icono 4) this gives image 3, "Opcion1", "Visibilidad1" and
                            ' UserID -1. The returned command index is stored for the tab stage.
                            commandGroups.Add(commandGroup.AddCommandItem2(app.NombreAplicacion, _
                                                                           -1, _
                                                                           app.Descripcion, _
                                                                           app.NombreAplicacion, _
                                                                           icono - 1, _
                                                                           Opcion, _
                                                                           Visibilidad, _
                                                                           i - 1, _
                                                                           posMenu))
                        Else
                            If app.Tipo.Equals("Free", StringComparison.CurrentCultureIgnoreCase) Then
                                commandGroupFree.Add(commandGroup.AddCommandItem2(app.NombreAplicacion, _
                                                                                  -1, _
                                                                                  app.Descripcion, _
                                                                                  app.NombreAplicacion, _
                                                                                  icono - 1, _
                                                                                  Opcion, _
                                                                                  Visibilidad, _
                                                                                  i - 1, _
                                                                                  posMenu))
                            ElseIf app.Tipo.Equals("Std", StringComparison.CurrentCultureIgnoreCase) Then
                                commandGroupStd.Add(commandGroup.AddCommandItem2(app.NombreAplicacion, _
                                                                                 -1, _
                                                                                 app.Descripcion, _
                                                                                 app.NombreAplicacion, _
                                                                                 icono - 1, _
                                                                                 Opcion, _
                                                                                 Visibilidad, _
                                                                                 i - 1, _
                                                                                 posMenu))
                            ElseIf app.Tipo.Equals("Gold", StringComparison.CurrentCultureIgnoreCase) Then
                                commandGroupGold.Add(commandGroup.AddCommandItem2(app.NombreAplicacion, _
                                                                                  -1, _
                                                                                  app.Descripcion, _
                                                                                  app.NombreAplicacion, _
                                                                                  icono - 1, _
                                                                                  Opcion, _
                                                                                  Visibilidad, _
                                                                                  i - 1, _
                                                                                  posMenu))
                            Else
                                commandGroups.Add(commandGroup.AddCommandItem2(app.NombreAplicacion, _
                                                  -1, _
                                                  app.Descripcion, _
                                                  app.NombreAplicacion, _
                                                  icono - 1, _
                                                  Opcion, _
                                                  Visibilidad, _
                                                  i - 1, _
                                                  posMenu))
                            End If
                        End If
                    End If
                Next
            End If

            ' Acerca De
            If IconoAcercaDe > 0 Then
                ' With an About entry whose icon is positive, that icon is used; otherwise the
                ' image index is i, the tool count. For example, 6 tools without an About entry
                ' give image index 6 and UserID 5, and with no list at all both come from i = 0.
                commandGroupsAcerca.Add(commandGroup.AddCommandItem2(TituloAcercaDe, -1, TituloAcercaDe, TituloAcercaDe, IconoAcercaDe - 1, "AcercaDe", "", i - 1, posMenu))
            Else
                commandGroupsAcerca.Add(commandGroup.AddCommandItem2(TituloAcercaDe, -1, TituloAcercaDe, TituloAcercaDe, i, "AcercaDe", "", i - 1, posMenu))
            End If

            If listaApps IsNot Nothing Then
                ' Añadir permisos de utilización para Acerca De
                ColAppsNone.Add(0)
                ColAppsPrt.Add(1)
                ColAppsAsm.Add(1)
                ColAppsDrw.Add(1)
            End If

            ' The menu and toolbar flags are set before Activate creates the UI; the tab stage
            ' below runs after Activate and reads command IDs from the group.
            commandGroup.HasToolbar = True
            commandGroup.HasMenu = True
            commandGroup.Activate()
        Catch ex As Exception
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Se ha producido un error al inicializar el complemento " & Titulo & ".dll (3) (" & ex.Message & ")")
            MsgBox("Se ha producido un error al inicializar el complemento " & Titulo & ".dll (3)" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Titulo)
            Return False
        End Try

        'Tab del panel de controles
        Try
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Se añaden CommandTabs")

            ' Overwritten by each AddCommands call, so only the result of the last tab box
            ' survives.
            Dim bHasTabBox As Boolean
            For Each nTabType As Integer In TabButtonAsocIDs
                Dim commandTab As ICommandTab

                ' An existing tab with this name is removed first so each connection rebuilds it
                ' from the current list; commandTab is then Nothing, so the next If always creates
                ' a fresh tab.
                commandTab = iCmdMgr.GetCommandTab(nTabType, commandGroupName)
                If commandTab IsNot Nothing Then
                    iCmdMgr.RemoveCommandTab(commandTab)
                    commandTab = Nothing
                End If

                If commandTab Is Nothing Then
                    commandTab = iCmdMgr.AddCommandTab(nTabType, commandGroupName)

                    Dim commandTabBoxGroupFree, commandTabBoxGroupStd, commandTabBoxGroupGold, commandTabBoxGroup, commandTabBoxGroupsAcerca As CommandTabBox

                    ' One ID array and one display-style array per tab box; each pair stays the
                    ' same length because both grow together.
                    Dim cmdIds1, cmdTypes1, cmdIds2, cmdTypes2, cmdIds3, cmdTypes3, cmdIds4, cmdTypes4, cmdIds5, cmdTypes5 As Integer()
                    cmdIds1 = Nothing
                    cmdTypes1 = Nothing
                    cmdIds2 = Nothing
                    cmdTypes2 = Nothing
                    cmdIds3 = Nothing
                    cmdTypes3 = Nothing
                    cmdIds4 = Nothing
                    cmdTypes4 = Nothing
                    cmdIds5 = Nothing
                    cmdTypes5 = Nothing

                    ' Boxes are added only for non-empty groups, so a list with no Free tools gets
                    ' no Free box.
                    If commandGroupFree.Count > 0 Then
                        commandTabBoxGroupFree = commandTab.AddCommandTabBox()

                        'Set the ids for the buttons on the tab
                        For j = 1 To commandGroupFree.Count
                            ' Collections are 1-based, so j runs from 1. Each pass grows both
                            ' arrays by one with ReDim Preserve and converts the stored command
                            ' index into the command ID the tab needs; 3 Free commands yield a
                            ' 3-element cmdIds1.
                            If cmdIds1 Is Nothing Then
                                ReDim cmdIds1(0)
                                ReDim cmdTypes1(0)
                            Else
                                ReDim Preserve cmdIds1(UBound(cmdIds1) + 1)
                                ReDim Preserve cmdTypes1(UBound(cmdTypes1) + 1)
                            End If
                            cmdIds1(UBound(cmdIds1)) = commandGroup.CommandID(commandGroupFree(j))
                            cmdTypes1(UBound(cmdTypes1)) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow
                        Next
                        bHasTabBox = commandTabBoxGroupFree.AddCommands(cmdIds1, cmdTypes1)
                    End If

                    ' Same construction for the Std group, with its own pair of arrays.
                    If commandGroupStd.Count > 0 Then
                        commandTabBoxGroupStd = commandTab.AddCommandTabBox()

                        'Set the ids for the buttons on the tab
                        For j = 1 To commandGroupStd.Count
                            If cmdIds2 Is Nothing Then
                                ReDim cmdIds2(0)
                                ReDim cmdTypes2(0)
                            Else
                                ReDim Preserve cmdIds2(UBound(cmdIds2) + 1)
                                ReDim Preserve cmdTypes2(UBound(cmdTypes2) + 1)
                            End If
                            cmdIds2(UBound(cmdIds2)) = commandGroup.CommandID(commandGroupStd(j))
                            cmdTypes2(UBound(cmdTypes2)) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow
                        Next
                        bHasTabBox = commandTabBoxGroupStd.AddCommands(cmdIds2, cmdTypes2)
                    End If


                    ' Same construction for the Gold group.
                    If commandGroupGold.Count > 0 Then
                        commandTabBoxGroupGold = commandTab.AddCommandTabBox()

                        'Set the ids for the buttons on the tab
                        For j = 1 To commandGroupGold.Count
                            If cmdIds3 Is Nothing Then
                                ReDim cmdIds3(0)
                                ReDim cmdTypes3(0)
                            Else
                                ReDim Preserve cmdIds3(UBound(cmdIds3) + 1)
                                ReDim Preserve cmdTypes3(UBound(cmdTypes3) + 1)
                            End If
                            cmdIds3(UBound(cmdIds3)) = commandGroup.CommandID(commandGroupGold(j))
                            cmdTypes3(UBound(cmdTypes3)) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow
                        Next
                        bHasTabBox = commandTabBoxGroupGold.AddCommands(cmdIds3, cmdTypes3)
                    End If

                    ' Collects tools with an empty or unrecognised Tipo.
                    If commandGroups.Count > 0 Then
                        commandTabBoxGroup = commandTab.AddCommandTabBox()

                        'Set the ids for the buttons on the tab
                        For j = 1 To commandGroups.Count
                            If cmdIds4 Is Nothing Then
                                ReDim cmdIds4(0)
                                ReDim cmdTypes4(0)
                            Else
                                ReDim Preserve cmdIds4(UBound(cmdIds4) + 1)
                                ReDim Preserve cmdTypes4(UBound(cmdTypes4) + 1)
                            End If
                            cmdIds4(UBound(cmdIds4)) = commandGroup.CommandID(commandGroups(j))
                            cmdTypes4(UBound(cmdTypes4)) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow
                        Next
                        bHasTabBox = commandTabBoxGroup.AddCommands(cmdIds4, cmdTypes4)
                    End If

                    ' The third stage always adds exactly one About command, so every tab ends
                    ' with a one-button About box.
                    If commandGroupsAcerca.Count > 0 Then
                        commandTabBoxGroupsAcerca = commandTab.AddCommandTabBox()

                        'Set the ids for the buttons on the tab
                        For j = 1 To commandGroupsAcerca.Count
                            If cmdIds5 Is Nothing Then
                                ReDim cmdIds5(0)
                                ReDim cmdTypes5(0)
                            Else
                                ReDim Preserve cmdIds5(UBound(cmdIds5) + 1)
                                ReDim Preserve cmdTypes5(UBound(cmdTypes5) + 1)
                            End If
                            cmdIds5(UBound(cmdIds5)) = commandGroup.CommandID(commandGroupsAcerca(j))
                            cmdTypes5(UBound(cmdTypes5)) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow
                        Next
                        bHasTabBox = commandTabBoxGroupsAcerca.AddCommands(cmdIds5, cmdTypes5)
                    End If
                End If
            Next
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Añadidos CommandTabs")

            bmp.Dispose()
        Catch ex As Exception
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Se ha producido un error al inicializar el complemento " & Titulo & ".dll (4) (" & ex.Message & ")")
            MsgBox("Se ha producido un error al inicializar el complemento " & Titulo & ".dll (4)" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "MireZomática")
            Return False
        End Try


        'Añadir panel de tareas
        Try
            ' The fifth stage records the SolidWorks revision and serial number for later use by
            ' ModUtil, then adds the task pane.
            ModUtil.VersionSW = iSwApp.RevisionNumber
            ModUtil.NumSerieSW = ModUtil.DameNumeroSerieSW()

            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Se añade panel de tareas")
            ' AddTaskPanel catches its own errors, so a pane that cannot be created does not make
            ' ConnectToSW return False.
            AddTaskPanel()

            SwEventPtr = iSwApp
            openDocs = New Hashtable()

            ' Sets the return value; True is reached only when all five stages completed.
            ConnectToSW = True
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Finalizado correctamente ConnectToSW")
        Catch ex As Exception
            ModUtil.EscribirLog(pathAplicacion + Titulo & ".log", "Se ha producido un error al inicializar el complemento " & Titulo & ".dll (5) (" & ex.Message & ")")
            MsgBox("Se ha producido un error al inicializar el complemento " & Titulo & ".dll (5)" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Titulo)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Se desconecta de la instancia de SolidWorks
    ''' </summary>
    Function DisconnectFromSW() As Boolean Implements SolidWorks.Interop.swpublished.SwAddin.DisconnectFromSW
        If iCmdMgr IsNot Nothing Then
            ' Removes the group by the same ID used to create it; the command tabs are not removed
            ' here but by name on the next connection.
            iCmdMgr.RemoveCommandGroup(mainCmdGroupID) 'Elimina todos los comandos del menú
        End If
        If iBmp IsNot Nothing Then
            iBmp.Dispose()
        End If

        ' Runs before the COM references are released because it still works on the pane object.
        RemoveTaskPanel()

        ' References are released and the fields cleared; since iSwApp is Shared, the SwApp
        ' property returns Nothing for every instance from here on.
        System.Runtime.InteropServices.Marshal.ReleaseComObject(iCmdMgr)
        iCmdMgr = Nothing
        System.Runtime.InteropServices.Marshal.ReleaseComObject(iSwApp)
        iSwApp = Nothing
        'The addin _must_ call GC.Collect() here in order to retrieve all managed code pointers 
        GC.Collect()
        ' The first collection queues finalizers, the wait lets them run, and the second pass
        ' collects what they freed, so the runtime wrappers drop their SolidWorks references
        ' before the add-in is unloaded.
        GC.WaitForPendingFinalizers()
        GC.Collect()
        GC.WaitForPendingFinalizers()

        Return True
    End Function

    ''' <summary>
    ''' Creates the task pane; it needs iSwApp set, so it is called only after the first stage of
    ''' ConnectToSW.
    ''' </summary>
    Public Sub AddTaskPanel()
        ModUtil.EscribirLog(ModUtil.DamePathAplicacion() + Titulo & ".log", "SwAddIn::AddTaskPanel iniciado")

        ModUtil.EscribirLog(ModUtil.DamePathAplicacion() + Titulo & ".log", "Se añade panel de tareas")
        Dim iconPath As String
        Dim iconAssembly As String

        ' The pane icon is taken from the assembly's own folder, while the command group icons
        ' come from pathAplicacion.
        iconAssembly = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' Keeps the assembly's folder, then restores the trailing separator.
        iconAssembly = IO.Path.GetDirectoryName(iconAssembly)

        ' GetDirectoryName usually returns no trailing separator, but a root folder such as "C:\"
        ' already has one, so it is added only when missing.
        If Not iconAssembly.EndsWith("\") Then
            iconAssembly += "\"
        End If

        iconPath = iconAssembly + "MireZo16.png"

        Dim title As String, taskPaneCOM As String
        title = Titulo
        ' ProgID of the control hosted in the pane; AddControl creates it by this name, so it must
        ' be registered for COM; the empty second argument is the license key.
        taskPaneCOM = "CybeTro.ContenedorPanelTareas"
        Try
            ' If creation throws, swTPV stays Nothing and RemoveTaskPanel later returns at once.
            swTPV = SwApp.CreateTaskpaneView2(iconPath, title)

            swTPV.AddControl(taskPaneCOM, "")
            swTPV.ShowView()

            ModUtil.EscribirLog(ModUtil.DamePathAplicacion() + Titulo & ".log", "SwAddIn::AddTaskPanel finalizado")
        Catch ex As Exception
            ModUtil.EscribirLog(ModUtil.DamePathAplicacion() + Titulo & ".log", "Se ha producido un error al crear el panel de tareas (" & ex.Message & ")")
            MsgBox("Error al crear el panel de tareas: " & ex.Message)
        End Try
    End Sub

    Public Sub RemoveTaskPanel()
        ' Nothing to remove when AddTaskPanel failed to create swTPV.
        If swTPV Is Nothing Then Exit Sub
        swTPV.HideView()
        swTPV.DeleteView()

        Dim taskUserControl As Windows.Forms.Control
        ' The hosted control, if any, is disposed here, and swTPV is cleared so a second call
        ' returns immediately.
        taskUserControl = swTPV.GetControl
        If Not taskUserControl Is Nothing Then
            taskUserControl.Dispose()
        End If
        taskUserControl = Nothing

        swTPV = Nothing
    End Sub

#Region "Aplicaciones"
    ''' <summary>
    ''' Looks up the first ColApps entry equal to Nombre, ignoring case, reads the same position
    ''' from every collection, checks the active document and launches the file. With duplicate
    ''' names the first entry's settings are used, and a name with no match does nothing.
    ''' </summary>
    Private Sub miOpcion(ByVal Nombre As String)
        Dim i As Integer = ColApps.Count
        Dim UsoNone As Integer, UsoPart As Integer, UsoAsm As Integer, UsoDrw As Integer, iTipo As Integer
        Dim j As Integer
        Dim Fich As String
        Dim Resultado As Boolean
        Dim lResult As Long
        Dim strArg1 As String = Nothing, strArg2 As String = Nothing
        Dim NombreModulo As String = Nothing

        For j = 1 To i
            If (StrComp(Nombre, ColApps.Item(j), CompareMethod.Text) = 0) Then
                Fich = ColFichero.Item(j)
                UsoNone = ColAppsNone.Item(j)
                UsoPart = ColAppsPrt.Item(j)
                UsoAsm = ColAppsAsm.Item(j)
                UsoDrw = ColAppsDrw.Item(j)
                ' A numeric Tipo is used directly as the launch type. For example, Gold with file
                ' "Herramienta.SWP" is lowercased to ".swp" and gives 2, ".dll" gives 5, and any
                ' other extension gives 1.
                If IsNumeric(ColTipo.Item(j)) Then
                    iTipo = ColTipo.Item(j)
                Else
                    ' Free, Std and Gold name a tier, not a launch type: the extension gives it.
                    Select Case LCase(IO.Path.GetExtension(Fich))
                        Case ".swp" : iTipo = 2
                        Case ".dll" : iTipo = 5
                        Case Else : iTipo = 1
                    End Select
                End If

                'Comprobar contexto SW
                If Not ChequearContextoSW(UsoNone, UsoPart, UsoAsm, UsoDrw) Then
                    If (UsoNone = 1) And (UsoPart = 0) And (UsoAsm = 0) And (UsoDrw = 0) Then
                        MsgBox("Debe de cerrar todos los documentos abiertos en SW para poder ejecutar esta aplicación", MsgBoxStyle.Information, Titulo)
                    ElseIf (UsoNone = 0) Then
                        Dim Consulta As String = ""
                        ' With UsoPart = 1 and UsoDrw = 1, Consulta becomes " una pieza " and then
                        ' " una pieza o un plano ", producing "Debe de tener abierto en SolidWorks
                        ' una pieza o un plano para poder ejecutar esta aplicación."
                        If UsoPart = 1 Then Consulta &= IIf(Consulta.Length > 0, "o", "") & " una pieza "
                        If UsoAsm = 1 Then Consulta &= IIf(Consulta.Length > 0, "o", "") & " un conjunto "
                        If UsoDrw = 1 Then Consulta &= IIf(Consulta.Length > 0, "o", "") & " un plano "

                        MsgBox("Debe de tener abierto en SolidWorks" & Consulta & "para poder ejecutar esta aplicación.", MsgBoxStyle.Information, Titulo)
                    Else
                        MsgBox("No puede ejecutar esta aplicación en este contexto.", MsgBoxStyle.Information, Titulo)
                    End If
                    Exit Sub
                End If

                ' Each tool lives in a subfolder named after it: for Nombre "X" and Fich "X.exe"
                ' the path is the application folder + "X\X.exe".
                Fich = ModUtil.DamePathAplicacion() & Nombre & "\" & Fich
                If System.IO.File.Exists(Fich) Then
                    ' Type 1 starts an executable and passes it the SolidWorks process ID. Type 2
                    ' runs a macro with module and procedure names left as Nothing. Types 3 and 4
                    ' start an executable with no argument, and type 5 loads a DLL through
                    ' LanzarSWAddIn.
                    Select Case iTipo
                        Case 1
                            ShellandWait(Fich, SwApp.GetProcessID)
                        Case 2
                            Resultado = SwApp.RunMacro(Fich, strArg1, strArg2)
                        Case 3
                            ShellandWait(Fich)
                        Case 4
                            ShellandWait(Fich)
                        Case 5
                            lResult = LanzarSWAddIn(Fich, NombreModulo)
                        Case Else
                            MsgBox("Tipo de aplicación no válida " & iTipo, MsgBoxStyle.Exclamation, Titulo)
                    End Select
                Else
                    MsgBox("No existe el fichero de la aplicación """ & Nombre & """" & vbCrLf & Fich & vbCrLf & "Actualice la versión de la aplicación desde el botón Actualizar del formulario Acerca De", MsgBoxStyle.Exclamation, Titulo)
                End If
                ' Stops at the first matching name.
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Named in ConnectToSW as the callback of the first list item; ColApps.Item(N) needs at least
    ''' N entries, so each OpcionN is only meaningful for items that were created.
    ''' </summary>
    Public Sub Opcion1()
        miOpcion(ColApps.Item(1))
    End Sub
    ''' <summary>
    ''' Enable callback for the same item; it returns the 0/1 usage flag for the active document
    ''' type, which SolidWorks reads as disabled or enabled.
    ''' </summary>
    Public Function Visibilidad1() As Long
        Visibilidad1 = miVisibilidad(1)
    End Function
    Public Sub Opcion2()
        miOpcion(ColApps.Item(2))
    End Sub
    Public Function Visibilidad2() As Long
        Visibilidad2 = miVisibilidad(2)
    End Function
    Public Sub Opcion3()
        miOpcion(ColApps.Item(3))
    End Sub
    Public Function Visibilidad3() As Long
        Visibilidad3 = miVisibilidad(3)
    End Function
    Public Sub Opcion4()
        miOpcion(ColApps.Item(4))
    End Sub
    Public Function Visibilidad4() As Long
        Visibilidad4 = miVisibilidad(4)
    End Function
    Public Sub Opcion5()
        miOpcion(ColApps.Item(5))
    End Sub
    Public Function Visibilidad5() As Long
        Visibilidad5 = miVisibilidad(5)
    End Function
    Public Sub Opcion6()
        miOpcion(ColApps.Item(6))
    End Sub
    Public Function Visibilidad6() As Long
        Visibilidad6 = miVisibilidad(6)
    End Function
    Public Sub Opcion7()
        miOpcion(ColApps.Item(7))
    End Sub
    Public Function Visibilidad7() As Long
        Visibilidad7 = miVisibilidad(7)
    End Function
    Public Sub Opcion8()
        miOpcion(ColApps.Item(8))
    End Sub
    Public Function Visibilidad8() As Long
        Visibilidad8 = miVisibilidad(8)
    End Function
    Public Sub Opcion9()
        miOpcion(ColApps.Item(9))
    End Sub
    Public Function Visibilidad9() As Long
        Visibilidad9 = miVisibilidad(9)
    End Function
    Public Sub Opcion10()
        miOpcion(ColApps.Item(10))
    End Sub
    Public Function Visibilidad10() As Long
        Visibilidad10 = miVisibilidad(10)
    End Function
    Public Sub Opcion11()
        miOpcion(ColApps.Item(11))
    End Sub
    Public Function Visibilidad11() As Long
        Visibilidad11 = miVisibilidad(11)
    End Function
    Public Sub Opcion12()
        miOpcion(ColApps.Item(12))
    End Sub
    Public Function Visibilidad12() As Long
        Visibilidad12 = miVisibilidad(12)
    End Function
    Public Sub Opcion13()
        miOpcion(ColApps.Item(13))
    End Sub
    Public Function Visibilidad13() As Long
        Visibilidad13 = miVisibilidad(13)
    End Function
    Public Sub Opcion14()
        miOpcion(ColApps.Item(14))
    End Sub
    Public Function Visibilidad14() As Long
        Visibilidad14 = miVisibilidad(14)
    End Function
    Public Sub Opcion15()
        miOpcion(ColApps.Item(15))
    End Sub
    Public Function Visibilidad15() As Long
        Visibilidad15 = miVisibilidad(15)
    End Function
    Public Sub Opcion16()
        miOpcion(ColApps.Item(16))
    End Sub
    Public Function Visibilidad16() As Long
        Visibilidad16 = miVisibilidad(16)
    End Function
    Public Sub Opcion17()
        miOpcion(ColApps.Item(17))
    End Sub
    Public Function Visibilidad17() As Long
        Visibilidad17 = miVisibilidad(17)
    End Function
    Public Sub Opcion18()
        miOpcion(ColApps.Item(18))
    End Sub
    Public Function Visibilidad18() As Long
        Visibilidad18 = miVisibilidad(18)
    End Function
    Public Sub Opcion19()
        miOpcion(ColApps.Item(19))
    End Sub
    Public Function Visibilidad19() As Long
        Visibilidad19 = miVisibilidad(19)
    End Function
    Public Sub Opcion20()
        miOpcion(ColApps.Item(20))
    End Sub
    Public Function Visibilidad20() As Long
        Visibilidad20 = miVisibilidad(20)
    End Function


    ''' <summary>
    ''' Positions 21 to 25 follow the same pattern; SolidWorks resolves these methods by name, so
    ''' supporting another position means adding both an OpcionN and a VisibilidadN with the same N.
    ''' </summary>
    Public Sub Opcion21()
        miOpcion(ColApps.Item(21))
    End Sub
    Public Function Visibilidad21() As Long
        Visibilidad21 = miVisibilidad(21)
    End Function
    Public Sub Opcion22()
        miOpcion(ColApps.Item(22))
    End Sub
    Public Function Visibilidad22() As Long
        Visibilidad22 = miVisibilidad(22)
    End Function
    Public Sub Opcion23()
        miOpcion(ColApps.Item(23))
    End Sub
    Public Function Visibilidad23() As Long
        Visibilidad23 = miVisibilidad(23)
    End Function
    Public Sub Opcion24()
        miOpcion(ColApps.Item(24))
    End Sub
    Public Function Visibilidad24() As Long
        Visibilidad24 = miVisibilidad(24)
    End Function
    Public Sub Opcion25()
        miOpcion(ColApps.Item(25))
    End Sub
    Public Function Visibilidad25() As Long
        Visibilidad25 = miVisibilidad(25)
    End Function
#End Region

    ''' <summary>
    ''' Returns True when the usage flag for the active document's type is 1; with no active
    ''' document, or if reading it raises an error, UsoNone alone decides, and any other type gives
    ''' False.
    ''' </summary>
    Private Function ChequearContextoSW(UsoNone As Integer, UsoPart As Integer, UsoAssm As Integer, UsoDrw As Integer) As Boolean
        Dim ActModelDoc2 As ModelDoc2
        ChequearContextoSW = False
        On Error GoTo L0

        ActModelDoc2 = iSwApp.ActiveDoc
        If Not ActModelDoc2 Is Nothing Then
            ' This GetType is the ModelDoc2 method returning the swDocumentTypes_e value, not the
            ' .NET type.
            Select Case ActModelDoc2.GetType
                Case swDocumentTypes_e.swDocPART
                    If UsoPart = 1 Then Return True
                Case swDocumentTypes_e.swDocASSEMBLY
                    If UsoAssm = 1 Then Return True
                Case swDocumentTypes_e.swDocDRAWING
                    If UsoDrw = 1 Then Return True
                Case swDocumentTypes_e.swDocNONE
                    If UsoNone = 1 Then Return True
            End Select
        Else
            If UsoNone = 1 Then Return True
        End If
        Exit Function
L0:
        If UsoNone = 1 Then ChequearContextoSW = True
    End Function

    ''' <summary>
    ''' Returns the stored flag for position i of the collection matching the active document type,
    ''' for example ColAppsPrt(3) for Visibilidad3 with a part open; a type outside the four cases
    ''' leaves the default 0.
    ''' </summary>
    Private Function miVisibilidad(ByVal i As Integer) As Long
        Dim ActModelDoc2 As ModelDoc2

        ActModelDoc2 = iSwApp.ActiveDoc
        If Not ActModelDoc2 Is Nothing Then
            Select Case ActModelDoc2.GetType
                Case swDocumentTypes_e.swDocPART
                    miVisibilidad = ColAppsPrt.Item(i)
                Case swDocumentTypes_e.swDocASSEMBLY
                    miVisibilidad = ColAppsAsm.Item(i)
                Case swDocumentTypes_e.swDocDRAWING
                    miVisibilidad = ColAppsDrw.Item(i)
                Case swDocumentTypes_e.swDocNONE
                    miVisibilidad = ColAppsNone.Item(i)
            End Select
        Else
            miVisibilidad = ColAppsNone.Item(i)
        End If
    End Function

    ''' <summary>
    ''' Parameterless version, called through the "AcercaDe" callback of the About command; it
    ''' passes the application folder, the SolidWorks revision and the stored add-in version to the
    ''' About dialog.
    ''' </summary>
    Public Sub AcercaDe()
        ModUtil.EscribirLog(ModUtil.DamePathAplicacion() + Titulo & ".log", "SwAddin::AcercaDe")
        Dim resultado1 As Boolean, resultado2 As Boolean
        Dim obj As New AuxiliarMireZo.clsAuxiliarMireZo
        obj.AcercaDe_UAC(ModUtil.DamePathAplicacion(), iSwApp.RevisionNumber, ModUtil.VersionMireZomatica, resultado1, resultado2)
    End Sub

    ''' <summary>
    ''' Overload used by ConnectToSW when the local tool list cannot be read; the version comes in
    ''' as an argument because it has just been read.
    ''' </summary>
    Public Sub AcercaDe(ByRef listaApps As List(Of clGestLic.Aplicacion),
                              ByVal VersionMireZomatica As String,
                              ByVal email As String,
                              ByVal contacto As String,
                              ByVal empresa As String)
        ModUtil.EscribirLog(ModUtil.DamePathAplicacion() + Titulo & ".log", "SwAddin::AcercaDe")
        Dim resultado1 As Boolean, resultado2 As Boolean
        Dim obj As New AuxiliarMireZo.clsAuxiliarMireZo

        obj.AcercaDe_UAC(ModUtil.DamePathAplicacion(), iSwApp.RevisionNumber, VersionMireZomatica, resultado1, resultado2)
        obj = Nothing
    End Sub

    ''' <summary>
    ''' Returns as soon as the process has started; Close frees the Process object's resources and
    ''' leaves the started process running.
    ''' </summary>
    Public Sub ShellandWait(ByVal ProcessPath As String, Optional ByVal processId As Integer = 0)
        Try
            Dim Proceso As New Process
            Proceso.StartInfo.FileName = ProcessPath
            Proceso.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Only a positive ID is passed as the single command-line argument; types 3 and 4 use
            ' the default 0 and get no arguments.
            If processId > 0 Then Proceso.StartInfo.Arguments = processId.ToString
            Proceso.Start()
            Proceso.Close()
        Catch
            ' Any failure to start, such as a file that cannot be executed, is reported here and
            ' not raised to miOpcion.
            MessageBox.Show("No se pudo iniciar proceso " & ProcessPath, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Obtains the DLL's entry object through DameComplemento, using the file path and module name,
    ''' then calls metodoDeEntrada with the shared SolidWorks instance; any exception is shown in a
    ''' message box.
    ''' </summary>
    Private Function LanzarSWAddIn(ByVal Fichero As String, ByVal Modulo As String) As Long
        Try
            Dim obj As New AuxiliarMireZo.clsAuxiliarMireZo
            Dim objLanzar As AuxiliarMireZo.clsAuxiliarMireZo.iComplemento
            objLanzar = obj.DameComplemento(Fichero, Modulo)
            objLanzar.metodoDeEntrada(SwApp)
        Catch ex As Exception
            MsgBox("Se ha producido un error al lanzar un Add-In de SolidWorks" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Titulo)
        End Try
    End Function


End Class
