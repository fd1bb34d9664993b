<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAcercaDeTools
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAcercaDeTools))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.Column4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.lbTools = New System.Windows.Forms.Label()
        Me.lbSW = New System.Windows.Forms.Label()
        Me.lbNumSerie = New System.Windows.Forms.Label()
        Me.dgvAplics = New System.Windows.Forms.DataGridView()
        Me.colAplicacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEstado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFechaFinal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFechaFinalMtto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVersionLocal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVersionActual = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colActualizar = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.lbAplicLicenciadas = New System.Windows.Forms.Label()
        Me.btnActivar = New System.Windows.Forms.Button()
        Me.btnActualizarTodas = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.lbEmailSoporte = New System.Windows.Forms.LinkLabel()
        Me.lbTelefonoSyvanix = New System.Windows.Forms.Label()
        Me.lbFechaActivacion = New System.Windows.Forms.Label()
        Me.cbTraza = New System.Windows.Forms.CheckBox()
        Me.btnActualizarLista = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lbAplicacion = New System.Windows.Forms.Label()
        Me.btnActualizarTools = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.dgvAplics, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAceptar
        '
        resources.ApplyResources(Me.btnAceptar, "btnAceptar")
        Me.btnAceptar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAceptar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.UseVisualStyleBackColor = False
        '
        'Column4
        '
        resources.ApplyResources(Me.Column4, "Column4")
        Me.Column4.Name = "Column4"
        '
        'lbTools
        '
        resources.ApplyResources(Me.lbTools, "lbTools")
        Me.lbTools.Name = "lbTools"
        '
        'lbSW
        '
        resources.ApplyResources(Me.lbSW, "lbSW")
        Me.lbSW.Name = "lbSW"
        '
        'lbNumSerie
        '
        resources.ApplyResources(Me.lbNumSerie, "lbNumSerie")
        Me.lbNumSerie.Name = "lbNumSerie"
        '
        'dgvAplics
        '
        Me.dgvAplics.AllowUserToAddRows = False
        Me.dgvAplics.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgvAplics, "dgvAplics")
        Me.dgvAplics.BackgroundColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvAplics.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvAplics.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAplics.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAplicacion, Me.colEstado, Me.colFechaFinal, Me.colFechaFinalMtto, Me.colVersionLocal, Me.colVersionActual, Me.colActualizar})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAplics.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvAplics.MultiSelect = False
        Me.dgvAplics.Name = "dgvAplics"
        Me.dgvAplics.ReadOnly = True
        Me.dgvAplics.RowHeadersVisible = False
        Me.dgvAplics.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'colAplicacion
        '
        resources.ApplyResources(Me.colAplicacion, "colAplicacion")
        Me.colAplicacion.Name = "colAplicacion"
        Me.colAplicacion.ReadOnly = True
        '
        'colEstado
        '
        resources.ApplyResources(Me.colEstado, "colEstado")
        Me.colEstado.Name = "colEstado"
        Me.colEstado.ReadOnly = True
        '
        'colFechaFinal
        '
        resources.ApplyResources(Me.colFechaFinal, "colFechaFinal")
        Me.colFechaFinal.Name = "colFechaFinal"
        Me.colFechaFinal.ReadOnly = True
        '
        'colFechaFinalMtto
        '
        resources.ApplyResources(Me.colFechaFinalMtto, "colFechaFinalMtto")
        Me.colFechaFinalMtto.Name = "colFechaFinalMtto"
        Me.colFechaFinalMtto.ReadOnly = True
        '
        'colVersionLocal
        '
        resources.ApplyResources(Me.colVersionLocal, "colVersionLocal")
        Me.colVersionLocal.Name = "colVersionLocal"
        Me.colVersionLocal.ReadOnly = True
        '
        'colVersionActual
        '
        resources.ApplyResources(Me.colVersionActual, "colVersionActual")
        Me.colVersionActual.Name = "colVersionActual"
        Me.colVersionActual.ReadOnly = True
        '
        'colActualizar
        '
        resources.ApplyResources(Me.colActualizar, "colActualizar")
        Me.colActualizar.Name = "colActualizar"
        Me.colActualizar.ReadOnly = True
        '
        'lbAplicLicenciadas
        '
        resources.ApplyResources(Me.lbAplicLicenciadas, "lbAplicLicenciadas")
        Me.lbAplicLicenciadas.Name = "lbAplicLicenciadas"
        '
        'btnActivar
        '
        resources.ApplyResources(Me.btnActivar, "btnActivar")
        Me.btnActivar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnActivar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnActivar.Name = "btnActivar"
        Me.btnActivar.UseVisualStyleBackColor = False
        '
        'btnActualizarTodas
        '
        resources.ApplyResources(Me.btnActualizarTodas, "btnActualizarTodas")
        Me.btnActualizarTodas.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnActualizarTodas.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnActualizarTodas.Name = "btnActualizarTodas"
        Me.btnActualizarTodas.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'lbEmailSoporte
        '
        resources.ApplyResources(Me.lbEmailSoporte, "lbEmailSoporte")
        Me.lbEmailSoporte.Name = "lbEmailSoporte"
        Me.lbEmailSoporte.TabStop = True
        '
        'lbTelefonoSyvanix
        '
        resources.ApplyResources(Me.lbTelefonoSyvanix, "lbTelefonoSyvanix")
        Me.lbTelefonoSyvanix.Name = "lbTelefonoSyvanix"
        '
        'lbFechaActivacion
        '
        resources.ApplyResources(Me.lbFechaActivacion, "lbFechaActivacion")
        Me.lbFechaActivacion.Name = "lbFechaActivacion"
        '
        'cbTraza
        '
        resources.ApplyResources(Me.cbTraza, "cbTraza")
        Me.cbTraza.Name = "cbTraza"
        Me.cbTraza.UseVisualStyleBackColor = True
        '
        'btnActualizarLista
        '
        resources.ApplyResources(Me.btnActualizarLista, "btnActualizarLista")
        Me.btnActualizarLista.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnActualizarLista.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnActualizarLista.Name = "btnActualizarLista"
        Me.btnActualizarLista.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.lbAplicacion)
        Me.Panel1.Name = "Panel1"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'lbAplicacion
        '
        Me.lbAplicacion.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lbAplicacion, "lbAplicacion")
        Me.lbAplicacion.ForeColor = System.Drawing.Color.White
        Me.lbAplicacion.Name = "lbAplicacion"
        '
        'btnActualizarTools
        '
        resources.ApplyResources(Me.btnActualizarTools, "btnActualizarTools")
        Me.btnActualizarTools.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnActualizarTools.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnActualizarTools.Name = "btnActualizarTools"
        Me.btnActualizarTools.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'frmAcercaDeTools
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnAceptar
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cbTraza)
        Me.Controls.Add(Me.lbEmailSoporte)
        Me.Controls.Add(Me.lbTelefonoSyvanix)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lbAplicLicenciadas)
        Me.Controls.Add(Me.dgvAplics)
        Me.Controls.Add(Me.lbFechaActivacion)
        Me.Controls.Add(Me.lbNumSerie)
        Me.Controls.Add(Me.lbSW)
        Me.Controls.Add(Me.lbTools)
        Me.Controls.Add(Me.btnActualizarTools)
        Me.Controls.Add(Me.btnActualizarLista)
        Me.Controls.Add(Me.btnActualizarTodas)
        Me.Controls.Add(Me.btnActivar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Name = "frmAcercaDeTools"
        CType(Me.dgvAplics, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents lbTools As System.Windows.Forms.Label
    Friend WithEvents lbSW As System.Windows.Forms.Label
    Friend WithEvents lbNumSerie As System.Windows.Forms.Label
    Friend WithEvents dgvAplics As System.Windows.Forms.DataGridView
    Friend WithEvents lbAplicLicenciadas As System.Windows.Forms.Label
    Friend WithEvents btnActivar As System.Windows.Forms.Button
    Friend WithEvents btnActualizarTodas As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lbEmailSoporte As System.Windows.Forms.LinkLabel
    Friend WithEvents lbTelefonoSyvanix As System.Windows.Forms.Label
    Friend WithEvents lbFechaActivacion As System.Windows.Forms.Label
    Friend WithEvents cbTraza As System.Windows.Forms.CheckBox
    Friend WithEvents btnActualizarLista As System.Windows.Forms.Button
    Friend WithEvents colAplicacion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEstado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFechaFinal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFechaFinalMtto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVersionLocal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVersionActual As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colActualizar As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbAplicacion As System.Windows.Forms.Label
    Friend WithEvents btnActualizarTools As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
