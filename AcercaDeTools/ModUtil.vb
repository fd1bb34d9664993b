' Shared helpers for the about box: registry reads and writes under HKLM and HKCU, XML load and
' save of user details and the application list, a trace log, a serial number lookup, a process
' count and thread culture setup. DamePathAplicacion reads the install folder from HKLM and
' returns it ending in a backslash. DameInformacionUsuario and DameListaAplicacionesLocal append
' fixed file names to that folder and deserialize the result. EscribirLog checks a registry flag
' on every call before it writes. The resources field supplies the localized texts for the warning
' shown when the install folder key is missing.
Imports clGestLic
Imports System.ComponentModel
Imports Microsoft.Win32
Imports AuxiliarMireZo

Friend Module ModUtil
    Friend instancia As New Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase
    ''' <summary>
    ''' Resource strings come from frmAcercaDeTools's resources and are used for the message box
    ''' text in DamePathAplicacion.
    ''' </summary>
    Friend resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmAcercaDeTools))
    Private culture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture

    'DameNumeroSerieSW

    Friend Function DameNumeroSerieSW() As String
        ' Stays "" if neither registry lookup succeeds, because LeeValorREG_HKLM only assigns on
        ' success, so "" is returned in that case.
        Dim strValor As String = ""
        LeeValorREG_HKLM("SOFTWARE\SolidWorks\Security", "Serial Number", strValor)
        If strValor Is Nothing OrElse strValor.Length = 0 Then
            LeeValorREG_HKLM("SOFTWARE\SolidWorks\Licenses\Serial Numbers", "SolidWorks", strValor)
        End If
        ' Trims to a 16-character serial, or 19 characters when spaces are present to allow for
        ' separators. Example: "1234 5678 9012 3456 78" has 18 non-space characters and contains
        ' spaces, so it becomes "1234 5678 9012 3456".
        If strValor.Replace(" ", "").Length > 16 Then
            If strValor.IndexOf(" ") >= 0 Then
                strValor = strValor.Substring(0, 19)
            Else
                strValor = strValor.Substring(0, 16)
            End If
        End If
        Return strValor
    End Function

    'NumeroProcesosSW
    Friend Function NumeroProcesosSW() As Integer
        ' Matches by process name without the ".exe" extension, so the result is 0 when none are
        ' running.
        Dim objProcess() As Process = Process.GetProcessesByName("sldworks")
        Return objProcess.Length
    End Function

    'DameInformacionUsuario

    Friend Function DameInformacionUsuario(ByRef email As String, ByRef contacto As String, ByRef empresa As String, ByRef pais As String) As Boolean
        ' All outputs are cleared first, so a caller sees empty strings when it gets False.
        email = ""
        contacto = ""
        empresa = ""
        pais = ""
        Dim infUsu As clsInformacionUsuario = Nothing
        ' If the install folder key is missing, DamePathAplicacion returns "" after warning the
        ' user, and the bare file name is then resolved against the current directory.
        If DeserializarInformacionUsuario(infUsu, DamePathAplicacion() & "InformacionUsuario.xml") Then
            email = infUsu.eMail
            contacto = infUsu.Contacto
            empresa = infUsu.Empresa
            pais = infUsu.Pais
            Return True
        Else
            Return False
        End If
    End Function

    'DameListaAplicacionesLocal
    Public Function DameListaAplicacionesLocal(ByRef listaApps As List(Of Aplicacion)) As Boolean
        ' On False the list may be left untouched if the file could not be opened, or it may be a
        ' new empty list if the XML failed to parse.
        Return DeserializarListaAplicaciones(listaApps, DamePathAplicacion() & "ListaAplicaciones.xml")
    End Function

    'DamePathAplicacion
    Friend Function DamePathAplicacion() As String
        Dim strValor As String = ""
        If LeeValorREG_HKLM("SOFTWARE\SYVANIX\CybeTro", "PathCybeTro", strValor) Then
            ' The trailing backslash lets callers concatenate file names directly.
            If Not (strValor.EndsWith("\")) Then
                strValor = strValor & "\"
            End If
            Return strValor
        Else
            MessageBox.Show(resources.GetString("strClaveRegistro"), resources.GetString("strCybeTro"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' strValor is still "" here. The line is only written when tracing is enabled in the
            ' registry, per EscribirLog.
            EscribirLog(Environment.GetEnvironmentVariable("Temp") & "\CybeTro.log", "Falta en el registro la clave de la carpeta de instalación de CybeTro (" & strValor & ")")
            Return ""
        End If
    End Function

    Public Function LeeValorREG_HKCU(ByVal Clave As String, ByVal SubClave As String, ByRef Valor As String) As Boolean
        Dim bolCorrecto As Boolean = False
        Dim myRegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Clave, False)
        Dim strValor As String
        If Not myRegistryKey Is Nothing Then
            ' "POPOLO" is a sentinel default that tells a missing value apart from an empty one.
            ' Valor is left unchanged when the key or value is absent, and a stored value equal to
            ' the sentinel is treated as missing.
            strValor = CStr(myRegistryKey.GetValue(SubClave, "POPOLO"))
            If Not (strValor = "POPOLO") Then
                Valor = strValor
                bolCorrecto = True
            End If
            myRegistryKey.Close()
        End If
        Return bolCorrecto
    End Function

    Public Function LeeValorREG_HKLM(ByVal Clave As String, ByVal SubClave As String, ByRef Valor As String) As Boolean
        Dim bolCorrecto As Boolean = False
        Dim myRegistryKey As RegistryKey = Registry.LocalMachine.OpenSubKey(Clave, False)
        Dim strValor As String
        If Not myRegistryKey Is Nothing Then
            ' Same sentinel scheme as LeeValorREG_HKCU, but read from HKLM. Non-string values are
            ' converted to text by CStr.
            strValor = CStr(myRegistryKey.GetValue(SubClave, "POPOLO"))
            If Not (strValor = "POPOLO") Then
                Valor = strValor
                bolCorrecto = True
            End If
            myRegistryKey.Close()
        End If
        Return bolCorrecto
    End Function

    Public Sub EscribeValorREG_HKCU(ByVal Clave As String, ByVal SubClave As String, ByVal Valor As String)
        ' OpenSubKey returns Nothing when the key does not exist. The key is then created and
        ' reopened, and the write is silently skipped if it is still unavailable.
        Dim myRegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Clave, True)
        If Not myRegistryKey Is Nothing Then
            myRegistryKey.SetValue(SubClave, Valor)
            myRegistryKey.Close()
        Else
            EscribeClaveREG_HKCU(Clave)
            myRegistryKey = Registry.CurrentUser.OpenSubKey(Clave, True)
            If Not myRegistryKey Is Nothing Then
                myRegistryKey.SetValue(SubClave, Valor)
                myRegistryKey.Close()
            End If
        End If
    End Sub

    Public Sub EscribeValorREG_HKLM(ByVal Clave As String, ByVal SubClave As String, ByVal Valor As String)
        ' Same create-then-retry flow as EscribeValorREG_HKCU, but under HKLM.
        Dim myRegistryKey As RegistryKey = Registry.LocalMachine.OpenSubKey(Clave, True)
        If Not myRegistryKey Is Nothing Then
            myRegistryKey.SetValue(SubClave, Valor)
            myRegistryKey.Close()
        Else
            EscribeClaveREG_HKLM(Clave)
            myRegistryKey = Registry.LocalMachine.OpenSubKey(Clave, True)
            If Not myRegistryKey Is Nothing Then
                myRegistryKey.SetValue(SubClave, Valor)
                myRegistryKey.Close()
            End If
        End If
    End Sub

    Public Sub EscribeClaveREG_HKCU(ByVal Clave As String)
        Dim myRegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Clave, True)
        ' Creates the key only when it is missing. Both branches release the handle.
        If myRegistryKey Is Nothing Then Registry.CurrentUser.CreateSubKey(Clave).Close() Else myRegistryKey.Close()
    End Sub

    Public Sub EscribeClaveREG_HKLM(ByVal Clave As String)
        Dim myRegistryKey As RegistryKey = Registry.LocalMachine.OpenSubKey(Clave, True)
        If myRegistryKey Is Nothing Then Registry.LocalMachine.CreateSubKey(Clave).Close() Else myRegistryKey.Close()
    End Sub

    'BorraClaveREG_HKCU
    Public Sub BorraClaveREG_HKCU(ByVal Clave As String, ByVal SubClave As String)
        Dim myRegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Clave, True)
        ' DeleteSubKey throws if the subkey is missing or has subkeys of its own.
        If Not (myRegistryKey Is Nothing) Then myRegistryKey.DeleteSubKey(SubClave) : myRegistryKey.Close()
    End Sub

    'BorraValorREG_HKCU
    Public Sub BorraValorREG_HKCU(ByVal Clave As String, ByVal SubClave As String)
        Dim myRegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Clave, True)
        ' DeleteValue throws if the named value does not exist.
        If Not (myRegistryKey Is Nothing) Then myRegistryKey.DeleteValue(SubClave) : myRegistryKey.Close()
    End Sub

    'EscribirLog
    Friend Sub EscribirLog(ByVal PathLog As String, ByVal Mensaje As String)
        '2011.03.15 Añado control sobre valor de registro
        Dim Escribir$ = ""
        ' The flag is re-read on every call. Any value other than "1", including a missing one
        ' that leaves "", turns logging off.
        LeeValorREG_HKLM("SOFTWARE\SYVANIX\CybeTro", "EscribirTraza", Escribir)
        '2011.03.15 Añado control sobre valor de registro
        If Escribir = "1" Then
            Try
                Dim objSw As IO.StreamWriter
                objSw = IO.File.AppendText(PathLog)
                ' The timestamp uses the current culture's format, and the extra vbNewLine leaves
                ' a blank line after each entry.
                objSw.WriteLine(Now.ToString() & " " & Mensaje & vbNewLine)
                objSw.Flush()
                objSw.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Function SerializarInformacionUsuario(ByVal infUsuario As clsInformacionUsuario, ByVal fichero As String) As Boolean
        Try
            ' StreamWriter overwrites an existing file. Any exception, including from
            ' serialization, yields False.
            Using writer As New IO.StreamWriter(fichero)
                Dim x As New Xml.Serialization.XmlSerializer(infUsuario.GetType)
                x.Serialize(writer, infUsuario)
            End Using
            SerializarInformacionUsuario = True
        Catch ex As Exception
            SerializarInformacionUsuario = False
        End Try
    End Function

    Public Function SerializarListaAplicaciones(ByRef listaApps As List(Of Aplicacion), ByVal fichero As String) As Boolean
        Try
            Using writer As New IO.StreamWriter(fichero)
                ' The serializer is built from the list's runtime type, List(Of Aplicacion), so
                ' the root element is that list.
                Dim x As New Xml.Serialization.XmlSerializer(listaApps.GetType)
                x.Serialize(writer, listaApps)
            End Using
            SerializarListaAplicaciones = True
        Catch ex As Exception
            SerializarListaAplicaciones = False
        End Try
    End Function

    Public Function DeserializarInformacionUsuario(ByRef infUsuario As clsInformacionUsuario, ByVal fichero As String) As Boolean
        Try
            Using reader As New IO.StreamReader(fichero)
                ' The instance exists only to supply the type for the serializer and is replaced
                ' by the deserialized object. If the file cannot be opened, infUsuario keeps its
                ' previous value.
                infUsuario = New clsInformacionUsuario
                Dim x As New Xml.Serialization.XmlSerializer(infUsuario.GetType)
                infUsuario = CType(x.Deserialize(reader), clsInformacionUsuario)
            End Using
            DeserializarInformacionUsuario = True
        Catch ex As Exception
            DeserializarInformacionUsuario = False
        End Try
    End Function

    Public Function DeserializarListaAplicaciones(ByRef listaApps As List(Of Aplicacion), ByVal fichero As String) As Boolean
        Try
            Using reader As New IO.StreamReader(fichero)
                ' The empty list gives the serializer its type. If parsing then fails, the caller
                ' is left holding this empty list.
                listaApps = New List(Of Aplicacion)
                Dim x As New Xml.Serialization.XmlSerializer(listaApps.GetType)
                listaApps = CType(x.Deserialize(reader), List(Of Aplicacion))
            End Using
            DeserializarListaAplicaciones = True
        Catch ex As Exception
            DeserializarListaAplicaciones = False
        End Try
    End Function

    Public Sub InicializarIdioma()
        ' Reduces the culture to its language code and expands that to a specific culture, so
        ' "es-MX" becomes "es" and then "es-ES". Both culture and UI culture are set, but only on
        ' the calling thread.
        Dim codIdioma$ = Threading.Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName
        Dim clinfo = Globalization.CultureInfo.CreateSpecificCulture(codIdioma)
        Threading.Thread.CurrentThread.CurrentCulture = clinfo
        Threading.Thread.CurrentThread.CurrentUICulture = clinfo
    End Sub

End Module
