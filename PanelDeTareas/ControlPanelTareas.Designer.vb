<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlPanelTareas
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlPanelTareas))
        Me.lbRegistro = New System.Windows.Forms.Label()
        Me.btnAcercaDe = New System.Windows.Forms.Button()
        Me.btnRegistrar = New System.Windows.Forms.Button()
        Me.ElementHost1 = New System.Windows.Forms.Integration.ElementHost()
        Me.lbEmailSoporte = New System.Windows.Forms.LinkLabel()
        Me.lbTelefonoSoporte = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lbUrlNoticias = New System.Windows.Forms.Label()
        Me.lbUrlPortal = New System.Windows.Forms.Label()
        Me.lbPortalClientes = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbRegistro
        '
        resources.ApplyResources(Me.lbRegistro, "lbRegistro")
        Me.lbRegistro.Name = "lbRegistro"
        '
        'btnAcercaDe
        '
        resources.ApplyResources(Me.btnAcercaDe, "btnAcercaDe")
        Me.btnAcercaDe.Name = "btnAcercaDe"
        Me.btnAcercaDe.UseVisualStyleBackColor = True
        '
        'btnRegistrar
        '
        resources.ApplyResources(Me.btnRegistrar, "btnRegistrar")
        Me.btnRegistrar.Name = "btnRegistrar"
        Me.btnRegistrar.UseVisualStyleBackColor = True
        '
        'ElementHost1
        '
        resources.ApplyResources(Me.ElementHost1, "ElementHost1")
        Me.ElementHost1.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ElementHost1.Name = "ElementHost1"
        Me.ElementHost1.Child = Nothing
        '
        'lbEmailSoporte
        '
        resources.ApplyResources(Me.lbEmailSoporte, "lbEmailSoporte")
        Me.lbEmailSoporte.Name = "lbEmailSoporte"
        Me.lbEmailSoporte.TabStop = True
        '
        'lbTelefonoSoporte
        '
        resources.ApplyResources(Me.lbTelefonoSoporte, "lbTelefonoSoporte")
        Me.lbTelefonoSoporte.Name = "lbTelefonoSoporte"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'lbUrlNoticias
        '
        resources.ApplyResources(Me.lbUrlNoticias, "lbUrlNoticias")
        Me.lbUrlNoticias.Name = "lbUrlNoticias"
        '
        'lbUrlPortal
        '
        resources.ApplyResources(Me.lbUrlPortal, "lbUrlPortal")
        Me.lbUrlPortal.Name = "lbUrlPortal"
        '
        'lbPortalClientes
        '
        resources.ApplyResources(Me.lbPortalClientes, "lbPortalClientes")
        Me.lbPortalClientes.Name = "lbPortalClientes"
        '
        'ControlPanelTareas
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.lbPortalClientes)
        Me.Controls.Add(Me.lbUrlPortal)
        Me.Controls.Add(Me.lbUrlNoticias)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lbEmailSoporte)
        Me.Controls.Add(Me.lbTelefonoSoporte)
        Me.Controls.Add(Me.lbRegistro)
        Me.Controls.Add(Me.btnAcercaDe)
        Me.Controls.Add(Me.btnRegistrar)
        Me.Controls.Add(Me.ElementHost1)
        Me.Name = "ControlPanelTareas"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbRegistro As System.Windows.Forms.Label
    Friend WithEvents btnAcercaDe As System.Windows.Forms.Button
    Friend WithEvents btnRegistrar As System.Windows.Forms.Button
    Friend WithEvents Label As System.Windows.Forms.Label
    Friend WithEvents lbEmailSoporte As System.Windows.Forms.LinkLabel
    Friend WithEvents lbTelefonoSoporte As System.Windows.Forms.Label
    Friend WithEvents ElementHost1 As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lbUrlNoticias As System.Windows.Forms.Label
    Friend WithEvents lbUrlPortal As System.Windows.Forms.Label
    Friend WithEvents lbPortalClientes As Label
End Class
