Imports System.Runtime.InteropServices

''' <summary>
''' The control the task pane creates by ProgID: it holds PanelDeTareas.ControlPanelTareas with
''' the values ConnectToSW stored in ModUtil.
''' </summary>
<ProgId("CybeTro.ContenedorPanelTareas"), ComVisible(True)>
Public Class ContenedorPanelTareas
    Inherits UserControl

    Public Sub New()
        Dim panel As New PanelDeTareas.ControlPanelTareas With {
            .Registrado = ModUtil.Registrado,
            .InformadoEmail = ModUtil.InformadoEmail,
            .Email = ModUtil.Email,
            .MantenimientoEnVigor = ModUtil.MantenimientoEnVigor,
            .VersionSW = ModUtil.VersionSW,
            .NumSerieSW = ModUtil.NumSerieSW,
            .VersionToolsSyvanix = ModUtil.VersionMireZomatica,
            .Dock = DockStyle.Fill}
        Controls.Add(panel)
    End Sub
End Class
