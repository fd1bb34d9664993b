Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization
Imports clGestLic

''' <summary>
''' Helpers shared by AcercaDe, the add-in and the task pane.
''' </summary>
Public Class clsAuxiliarMireZo

    ''' <summary>
    ''' Entry point of a type-5 application: the plug-in gets the SolidWorks instance.
    ''' </summary>
    Public Interface iComplemento
        Sub metodoDeEntrada(ByVal swApp As Object)
    End Interface

    ''' <summary>
    ''' Sets the thread's culture and UI culture to the specific culture of the current language.
    ''' </summary>
    Public Shared Sub SeleccionarIdioma()
        Dim clinfo = Globalization.CultureInfo.CreateSpecificCulture(Threading.Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName)
        Threading.Thread.CurrentThread.CurrentCulture = clinfo
        Threading.Thread.CurrentThread.CurrentUICulture = clinfo
    End Sub

    ''' <summary>
    ''' Opens the install folder's help page, at Tema when one is given.
    ''' </summary>
    Public Sub Ayuda(ByVal Tema As String)
        Dim pagina As String = (DamePathAplicacion() & "Ayuda.htm").Replace("\"c, Path.DirectorySeparatorChar)
        If Not String.IsNullOrEmpty(Tema) Then pagina &= "#" & Tema
        Try
            Process.Start(pagina)
        Catch ex As Exception
            EscribirLog(Path.Combine(Path.GetTempPath(), "CybeTro.log"), "No se pudo abrir la ayuda " & pagina & " (" & ex.Message & ")")
        End Try
    End Sub

    Public Function DameVersionFichero(ByVal Fichero As String) As String
        Return New clsGestLic().DameVersionFichero(Fichero)
    End Function

    Private Function Deserializar(Of T)(ByVal Fichero As String, ByRef Valor As T) As Boolean
        Try
            Using reader As New StreamReader(Fichero)
                Valor = CType(New XmlSerializer(GetType(T)).Deserialize(reader), T)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads InformacionUsuario.xml from the install folder; False when missing or unreadable.
    ''' </summary>
    Public Function DameInformacionUsuario(ByRef Email As String, ByRef Contacto As String, ByRef Empresa As String) As Boolean
        Dim infUsuario As clsInformacionUsuario = Nothing
        If Not Deserializar(DamePathAplicacion() & "InformacionUsuario.xml", infUsuario) Then Return False
        Email = infUsuario.eMail
        Contacto = infUsuario.Contacto
        Empresa = infUsuario.Empresa
        Return True
    End Function

    ''' <summary>
    ''' Reads ListaAplicaciones.xml from the install folder; False when missing or unreadable.
    ''' </summary>
    Public Function DameListaAplicacionesLocal(ByRef ListaApps As List(Of Aplicacion)) As Boolean
        Return Deserializar(DamePathAplicacion() & "ListaAplicaciones.xml", ListaApps)
    End Function

    ''' <summary>
    ''' Starts &lt;PathApp&gt;AcercaDe.exe with the SolidWorks and CybeTro versions, asking for
    ''' elevation. Rechazado is True when the user refuses it.
    ''' </summary>
    Public Sub AcercaDe_UAC(ByVal PathApp As String, ByVal VersionSW As String, ByVal VersionTools As String,
                            ByRef Lanzado As Boolean, ByRef Rechazado As Boolean)
        Lanzado = False
        Rechazado = False
        Try
            ' The install path ends in "\"; with the platform's own separator the program finds its
            ' libraries beside it on any platform.
            Dim programa As String = (PathApp & "AcercaDe.exe").Replace("\"c, Path.DirectorySeparatorChar)
            Dim inicio As New ProcessStartInfo(programa, """" & VersionSW & """ """ & VersionTools & """") With {.Verb = "runas", .UseShellExecute = True}
            Process.Start(inicio)
            Lanzado = True
        Catch ex As Win32Exception When ex.NativeErrorCode = 1223
            Rechazado = True
        Catch ex As Exception
            EscribirLog(Path.Combine(Path.GetTempPath(), "CybeTro.log"), "No se pudo lanzar AcercaDe.exe (" & ex.Message & ")")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the plug-in assembly and creates the type named Modulo, or else the first type that
    ''' implements iComplemento.
    ''' </summary>
    Public Function DameComplemento(ByVal Fichero As String, ByVal Modulo As String) As iComplemento
        Dim ensamblado As Assembly = Assembly.LoadFrom(Fichero)
        Dim tipo As Type = Nothing
        If Not String.IsNullOrEmpty(Modulo) Then
            tipo = ensamblado.GetTypes().FirstOrDefault(Function(t) t.Name = Modulo OrElse t.FullName = Modulo)
        End If
        If tipo Is Nothing Then
            tipo = ensamblado.GetTypes().FirstOrDefault(Function(t) Not t.IsAbstract AndAlso GetType(iComplemento).IsAssignableFrom(t))
        End If
        If tipo Is Nothing Then Throw New TypeLoadException("No hay ningún complemento en " & Fichero)
        Return CType(Activator.CreateInstance(tipo), iComplemento)
    End Function

End Class
