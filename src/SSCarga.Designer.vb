<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend NotInheritable Class SSCarga
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SSCarga))
        Me.TLPPrincipal = New System.Windows.Forms.TableLayoutPanel()
        Me.LBLNombre = New System.Windows.Forms.Label()
        Me.LBLEstado = New System.Windows.Forms.Label()
        Me.PBPorcentajeCarga = New System.Windows.Forms.ProgressBar()
        Me.Temporizador = New System.Windows.Forms.Timer(Me.components)
        Me.PValidacion = New System.Windows.Forms.Panel()
        Me.TLPPrincipal.SuspendLayout()
        Me.SuspendLayout()
        '
        'TLPPrincipal
        '
        Me.TLPPrincipal.BackColor = System.Drawing.Color.Transparent
        Me.TLPPrincipal.ColumnCount = 1
        Me.TLPPrincipal.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLPPrincipal.Controls.Add(Me.LBLNombre, 0, 0)
        Me.TLPPrincipal.Controls.Add(Me.LBLEstado, 0, 2)
        Me.TLPPrincipal.Controls.Add(Me.PBPorcentajeCarga, 0, 3)
        Me.TLPPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLPPrincipal.Location = New System.Drawing.Point(3, 3)
        Me.TLPPrincipal.Name = "TLPPrincipal"
        Me.TLPPrincipal.RowCount = 4
        Me.TLPPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TLPPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLPPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TLPPrincipal.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TLPPrincipal.Size = New System.Drawing.Size(492, 299)
        Me.TLPPrincipal.TabIndex = 0
        '
        'LBLNombre
        '
        Me.LBLNombre.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLNombre.AutoSize = True
        Me.LBLNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LBLNombre.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LBLNombre.Location = New System.Drawing.Point(3, 0)
        Me.LBLNombre.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LBLNombre.Name = "LBLNombre"
        Me.LBLNombre.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.LBLNombre.Size = New System.Drawing.Size(489, 19)
        Me.LBLNombre.TabIndex = 1
        Me.LBLNombre.Text = "..."
        Me.LBLNombre.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBLEstado
        '
        Me.LBLEstado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LBLEstado.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LBLEstado.Location = New System.Drawing.Point(0, 257)
        Me.LBLEstado.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.LBLEstado.Name = "LBLEstado"
        Me.LBLEstado.Size = New System.Drawing.Size(489, 13)
        Me.LBLEstado.TabIndex = 2
        Me.LBLEstado.Text = "..."
        '
        'PBPorcentajeCarga
        '
        Me.PBPorcentajeCarga.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBPorcentajeCarga.BackColor = System.Drawing.Color.Black
        Me.PBPorcentajeCarga.ForeColor = System.Drawing.Color.Orange
        Me.PBPorcentajeCarga.Location = New System.Drawing.Point(3, 273)
        Me.PBPorcentajeCarga.Name = "PBPorcentajeCarga"
        Me.PBPorcentajeCarga.Size = New System.Drawing.Size(486, 23)
        Me.PBPorcentajeCarga.TabIndex = 3
        '
        'Temporizador
        '
        '
        'PValidacion
        '
        Me.PValidacion.BackColor = System.Drawing.Color.Transparent
        Me.PValidacion.BackgroundImage = CType(resources.GetObject("PValidacion.BackgroundImage"), System.Drawing.Image)
        Me.PValidacion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PValidacion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PValidacion.Location = New System.Drawing.Point(6, 6)
        Me.PValidacion.Name = "PValidacion"
        Me.PValidacion.Size = New System.Drawing.Size(16, 16)
        Me.PValidacion.TabIndex = 4
        Me.PValidacion.Visible = False
        '
        'SSCarga
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(498, 305)
        Me.ControlBox = False
        Me.Controls.Add(Me.PValidacion)
        Me.Controls.Add(Me.TLPPrincipal)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SSCarga"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FFExplorer"
        Me.TLPPrincipal.ResumeLayout(False)
        Me.TLPPrincipal.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TLPPrincipal As TableLayoutPanel
    Friend WithEvents LBLNombre As Label
    Friend WithEvents LBLEstado As Label
    Friend WithEvents PBPorcentajeCarga As ProgressBar
    Friend WithEvents Temporizador As Timer
    Friend WithEvents PValidacion As Panel
End Class
