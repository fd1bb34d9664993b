Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports AcercaDeTools
Imports Microsoft.Win32
Imports Xunit

Public Class AcercaDePruebas

    Public Sub New()
        IniciarServidor()
        NuevaInstalacion()
        GuardarLista(New List(Of clGestLic.Aplicacion) From {
            App("AcercaDe", "exe", "1.0.0.0", "0", "SW", 1, 1, 1, 1),
            App("Planos", "exe", "1.5.0.0", "3", "SW", 0, 0, 0, 1),
            App("Taladros", "swp", "2.1.0.0", "2", "SW", 0, 1, 1, 0)}, Path.Combine(Instalacion, "ListaAplicaciones.xml"))
    End Sub

    ''' <summary>
    ''' Opens the window as AcercaDe.exe 25.1.0 1.0.0.0 does (My.Application's arguments).
    ''' </summary>
    Private Function Abrir() As frmAcercaDeTools
        Dim aplicacion As Object = GetType(frmAcercaDeTools).Assembly.GetType("AcercaDeTools.My.MyProject").
            GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        aplicacion.GetType().GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).
            SetValue(aplicacion, New ReadOnlyCollection(Of String)({"25.1.0", "1.0.0.0"}))
        Dim ventana As New frmAcercaDeTools
        ventana.Show()
        Return ventana
    End Function

    Private Function Nombres(ByVal ventana As frmAcercaDeTools) As String()
        ' Column 0 of the grid holds the application name.
        Return ventana.dgvAplics.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)).ToArray()
    End Function

    <Fact>
    Public Sub Cargar_MuestraLasAplicacionesEnRojoSinLicencia()
        Using ventana As frmAcercaDeTools = Abrir()
            Assert.Equal("CybeTro 1.0.0.0", ventana.lbTools.Text)
            Assert.Equal("SolidWorks 2017 SP 1.0", ventana.lbSW.Text)
            ' AcercaDe is in the local list but is expected not to get a row.
            Assert.Equal({"Planos", "Taladros"}, Nombres(ventana))
            For Each fila As DataGridViewRow In ventana.dgvAplics.Rows
                ' With no *-Lic.xml file in the install folder, every row counts as unlicensed: a
                ' red cell 1 and the "Actualizar" action in column 6.
                Assert.Equal(Color.Red, fila.Cells(1).Style.BackColor)
                Assert.Equal("Actualizar", fila.Cells(6).Value)
            Next
            Assert.Equal("2.1.0.0", ventana.dgvAplics.Rows(1).Cells(5).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ActualizarLista_PoneElCatalogoDelServidorFiltradoYOrdenado()
        Using ventana As frmAcercaDeTools = Abrir(), dialogos As New Dialogos("Yes")
            ventana.btnActualizarLista.PerformClick()
            ' The server lists Taladros, CybeTro, Planos, Exportar and Inactiva. Only Planos and
            ' Taladros are expected, in name order, which leaves out CybeTro (type "0"), Exportar
            ' (product "SE") and Inactiva (no use flag set).
            Assert.Equal({"Planos", "Taladros"}, Nombres(ventana))
            ' Exactly one dialog is expected, answered with "Yes".
            Assert.Single(dialogos.Mensajes)
        End Using
        Dim lista As List(Of clGestLic.Aplicacion) = Nothing
        ' The refreshed list is also expected to be written to the install folder, where the
        ' auxiliary library reads it.
        Assert.True(New AuxiliarMireZo.clsAuxiliarMireZo().DameListaAplicacionesLocal(lista))
        Assert.Equal({"Planos", "Taladros"}, lista.Select(Function(a) a.NombreAplicacion).ToArray())
    End Sub

    <Fact>
    Public Sub ActualizarCybeTro_DesempaquetaLaVersionNuevaYCierra()
        Using ventana As frmAcercaDeTools = Abrir(), dialogos As New Dialogos("Yes", "OK")
            ventana.btnActualizarTools.PerformClick()
            Assert.Equal("CybeTro 1.0.1.0", File.ReadAllText(Path.Combine(Instalacion, "LEEME.txt")))
            Assert.Equal("Debe reiniciar SolidWorks para cargar la nueva versión de CybeTro", dialogos.Mensajes.Last())
            Assert.Equal("Se ha actualizado la aplicación CybeTro", ventana.ToolStripStatusLabel1.Text)
            ' After the update the window is expected to be hidden.
            Assert.False(ventana.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Traza_SeGuardaEnElRegistroYAnadeLasLlamadasAlLog()
        ' On Mono, the program closing its handle of a key empties every other open handle of it:
        ' each read opens the key anew.
        Dim clave As String = "SOFTWARE\SYVANIX\CybeTro"
        Registry.LocalMachine.CreateSubKey(clave).SetValue("EscribirTraza", "0")
        Dim log As String = Path.Combine(Path.GetTempPath(), "CybeTro.log")
        File.Delete(log)
        Using ventana As frmAcercaDeTools = Abrir(), dialogos As New Dialogos("Yes")
            ventana.cbTraza.Checked = True
            Assert.Equal("1", Registry.LocalMachine.OpenSubKey(clave).GetValue("EscribirTraza"))
            ventana.btnActualizarLista.PerformClick()
            ' With tracing on, each server call is expected to add a line ending in the class,
            ' method and file name to CybeTro.log in the temp folder.
            Assert.Contains(" clsGestLic GetFile ListaAplicaciones.xml" & vbNewLine, File.ReadAllText(log))
            ventana.cbTraza.Checked = False
            Assert.Equal("0", Registry.LocalMachine.OpenSubKey(clave).GetValue("EscribirTraza"))
        End Using
    End Sub

    <Fact>
    Public Sub Activar_RechazadoNoEscribeLicencias()
        Call New XElement("clsInformacionUsuario", New XElement("eMail", "ana@empresa.example")).Save(Path.Combine(Instalacion, "InformacionUsuario.xml"))
        Using ventana As frmAcercaDeTools = Abrir(), dialogos As New Dialogos("Yes", "btnAceptar", "OK")
            ventana.btnActivar.PerformClick()
            Assert.Equal("No se ha podido activar alguna de las aplicaciones", dialogos.Mensajes.Last())
            Assert.Equal(Color.Red, ventana.dgvAplics.Rows(0).Cells(1).Style.BackColor)
        End Using
        ' A refused activation must leave no license file anywhere under the install folder.
        Assert.Empty(FicherosLicencia())
    End Sub

    <Fact>
    Public Sub ActualizarFilaRoja_PideActivarla()
        Using ventana As frmAcercaDeTools = Abrir(), dialogos As New Dialogos("OK")
            ' OnCellClick is protected, so it is invoked by reflection to click column 6
            ' ("Actualizar") on row 1, which is the unlicensed Taladros.
            GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(ventana.dgvAplics, {New DataGridViewCellEventArgs(6, 1)})
            Assert.Equal("Debe activar la aplicación Taladros para poder actualizarla", dialogos.Mensajes.Single())
        End Using
        ' The update is expected to stop at the message, before anything is unpacked.
        Assert.False(Directory.Exists(Path.Combine(Instalacion, "Taladros")))
    End Sub

End Class
