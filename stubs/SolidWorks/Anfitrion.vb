' STAND-IN: a small host window in place of SolidWorks. It loads an add-in dll, registers or
' unregisters it when asked, calls ConnectToSW, shows the command tab of the active document type
' and the task pane, and calls DisconnectFromSW when closed.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swpublished

''' <summary>
''' SolidWorks.exe &lt;carpeta&gt;/CybeTro.dll [--registrar | --desregistrar] [--revision 25.1.0]
''' </summary>
Public Class Anfitrion
    Inherits Form

    Private ReadOnly Sw As SldWorks
    Private ReadOnly Complemento As SwAddin
    Private ReadOnly cbDocumento As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
    Private ReadOnly flBotones As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 70, .BorderStyle = BorderStyle.FixedSingle}
    Private ReadOnly pnPanel As New Panel With {.Dock = DockStyle.Right, .Width = 300, .BorderStyle = BorderStyle.FixedSingle}
    Private ReadOnly lbInformes As New ListBox With {.Dock = DockStyle.Fill}

    Public Sub New(ByVal Complemento As SwAddin, ByVal Revision As String)
        Me.Complemento = Complemento
        Sw = New SldWorks(Revision)
        AddHandler Sw.Informe, AddressOf Informar
        Text = "SolidWorks (sustituto) " & Revision
        ClientSize = New Size(900, 500)
        cbDocumento.Items.AddRange({"Ningún documento", "Pieza", "Ensamblaje", "Plano"})
        Controls.AddRange({lbInformes, pnPanel, flBotones, cbDocumento})
        AddHandler cbDocumento.SelectedIndexChanged, Sub() CambiarDocumento()
    End Sub

    Private Sub Informar(ByVal Texto As String)
        Console.WriteLine(Texto)
        lbInformes.Items.Add(Texto)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' The cookie is always 1 here, whereas SolidWorks passes each add-in its own identifier.
        Informar("ConnectToSW: " & Complemento.ConnectToSW(Sw, 1))
        If Sw.Panel IsNot Nothing AndAlso Sw.Panel.Visible AndAlso TypeOf Sw.Panel.Control Is Control Then
            Dim control As Control = CType(Sw.Panel.Control, Control)
            control.Dock = DockStyle.Fill
            pnPanel.Controls.Add(control)
        Else
            Informar("Sin panel de tareas" & If(Sw.Panel?.ErrorControl Is Nothing, "", ": " & Sw.Panel.ErrorControl))
        End If
        cbDocumento.SelectedIndex = 0
    End Sub

    Private Sub CambiarDocumento()
        Sw.ActiveDoc = If(cbDocumento.SelectedIndex = 0, Nothing, New ModelDoc2(cbDocumento.SelectedIndex))
        MostrarComandos()
    End Sub

    Private Sub MostrarComandos()
        flBotones.Controls.Clear()
        For Each comando As Comando In Sw.ComandosVisibles()
            Dim actual As Comando = comando
            Dim boton As New Button With {.Text = comando.Nombre, .AutoSize = True, .Height = 60}
            Try
                boton.Enabled = Sw.Habilitado(comando)
            Catch ex As Exception
                Informar(comando.Habilitar & ": " & If(ex.InnerException, ex).Message)
            End Try
            AddHandler boton.Click, Sub()
                                        Try
                                            Sw.Ejecutar(actual)
                                        Catch ex As Exception
                                            Informar(actual.Callback & ": " & If(ex.InnerException, ex).Message)
                                        End Try
                                        MostrarComandos()
                                    End Sub
            flBotones.Controls.Add(boton)
        Next
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        Try
            Informar("DisconnectFromSW: " & Complemento.DisconnectFromSW())
        Catch ex As Exception
            MessageBox.Show("DisconnectFromSW: " & ex.GetType().Name & ": " & ex.Message, Text)
        End Try
        ' The host removes what the add-in left when it is unloaded.
        Sw.Comandos.Grupos.Clear()
        Sw.Comandos.Pestanas.Clear()
        MyBase.OnFormClosing(e)
    End Sub

    <STAThread>
    Public Shared Function Main(ByVal args As String()) As Integer
        If args.Length = 0 Then
            Console.WriteLine("Uso: SolidWorks.exe <complemento.dll> [--registrar | --desregistrar] [--revision 25.1.0]")
            Return 1
        End If
        Dim ensamblado As Assembly = Assembly.LoadFrom(args(0))
        ' The first exported type that implements SwAddin is taken, whereas SolidWorks finds an
        ' add-in through its COM registration rather than by scanning the dll's types.
        Dim tipo As Type = ensamblado.GetExportedTypes().First(Function(t) GetType(SwAddin).IsAssignableFrom(t))
        Dim registro As Type = Nothing
        If args.Contains("--registrar") Then registro = GetType(ComRegisterFunctionAttribute)
        If args.Contains("--desregistrar") Then registro = GetType(ComUnregisterFunctionAttribute)
        If registro IsNot Nothing Then
            ' Only the add-in's own method carrying the register or unregister attribute is
            ' invoked, with the add-in type. RegAsm, by contrast, also writes the COM class
            ' registration before calling that method.
            tipo.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).First(
                Function(m) m.IsDefined(registro, False)).Invoke(Nothing, {tipo})
            Console.WriteLine("{0}: {1} {{{2}}}", If(args.Contains("--registrar"), "Registrado", "Desregistrado"), tipo.FullName, tipo.GUID)
            Return 0
        End If
        Dim i As Integer = Array.IndexOf(args, "--revision")
        Application.EnableVisualStyles()
        Application.Run(New Anfitrion(CType(Activator.CreateInstance(tipo), SwAddin), If(i >= 0 AndAlso i + 1 < args.Length, args(i + 1), "25.1.0")))
        Return 0
    End Function

End Class
