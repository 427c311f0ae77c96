<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMRegistrarParametros
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMRegistrarParametros))
        Me.GBRegistrar = New System.Windows.Forms.GroupBox()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.LNKPublicar = New System.Windows.Forms.LinkLabel()
        Me.CHKPublicar = New System.Windows.Forms.CheckBox()
        Me.LBLComentario = New System.Windows.Forms.Label()
        Me.TXTComentarioParametros = New System.Windows.Forms.TextBox()
        Me.PBVistaPrevia = New System.Windows.Forms.PictureBox()
        Me.BTNRegistrar = New System.Windows.Forms.Button()
        Me.LBLNombre = New System.Windows.Forms.Label()
        Me.TXTNombreParametros = New System.Windows.Forms.TextBox()
        Me.GBRegistrar.SuspendLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBRegistrar
        '
        Me.GBRegistrar.Controls.Add(Me.PInfo)
        Me.GBRegistrar.Controls.Add(Me.LNKPublicar)
        Me.GBRegistrar.Controls.Add(Me.CHKPublicar)
        Me.GBRegistrar.Controls.Add(Me.LBLComentario)
        Me.GBRegistrar.Controls.Add(Me.TXTComentarioParametros)
        Me.GBRegistrar.Controls.Add(Me.PBVistaPrevia)
        Me.GBRegistrar.Controls.Add(Me.BTNRegistrar)
        Me.GBRegistrar.Controls.Add(Me.LBLNombre)
        Me.GBRegistrar.Controls.Add(Me.TXTNombreParametros)
        resources.ApplyResources(Me.GBRegistrar, "GBRegistrar")
        Me.GBRegistrar.Name = "GBRegistrar"
        Me.GBRegistrar.TabStop = False
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'LNKPublicar
        '
        Me.LNKPublicar.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        resources.ApplyResources(Me.LNKPublicar, "LNKPublicar")
        Me.LNKPublicar.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.LNKPublicar.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LNKPublicar.Name = "LNKPublicar"
        Me.LNKPublicar.TabStop = True
        Me.LNKPublicar.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        '
        'CHKPublicar
        '
        resources.ApplyResources(Me.CHKPublicar, "CHKPublicar")
        Me.CHKPublicar.Name = "CHKPublicar"
        Me.CHKPublicar.UseVisualStyleBackColor = True
        '
        'LBLComentario
        '
        resources.ApplyResources(Me.LBLComentario, "LBLComentario")
        Me.LBLComentario.Name = "LBLComentario"
        '
        'TXTComentarioParametros
        '
        resources.ApplyResources(Me.TXTComentarioParametros, "TXTComentarioParametros")
        Me.TXTComentarioParametros.Name = "TXTComentarioParametros"
        '
        'PBVistaPrevia
        '
        Me.PBVistaPrevia.BackColor = System.Drawing.Color.Black
        Me.PBVistaPrevia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PBVistaPrevia, "PBVistaPrevia")
        Me.PBVistaPrevia.Name = "PBVistaPrevia"
        Me.PBVistaPrevia.TabStop = False
        '
        'BTNRegistrar
        '
        resources.ApplyResources(Me.BTNRegistrar, "BTNRegistrar")
        Me.BTNRegistrar.Name = "BTNRegistrar"
        '
        'LBLNombre
        '
        resources.ApplyResources(Me.LBLNombre, "LBLNombre")
        Me.LBLNombre.Name = "LBLNombre"
        '
        'TXTNombreParametros
        '
        resources.ApplyResources(Me.TXTNombreParametros, "TXTNombreParametros")
        Me.TXTNombreParametros.Name = "TXTNombreParametros"
        '
        'FRMRegistrarParametros
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GBRegistrar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMRegistrarParametros"
        Me.ShowInTaskbar = False
        Me.GBRegistrar.ResumeLayout(False)
        Me.GBRegistrar.PerformLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBRegistrar As System.Windows.Forms.GroupBox
    Friend WithEvents PBVistaPrevia As System.Windows.Forms.PictureBox
    Friend WithEvents BTNRegistrar As System.Windows.Forms.Button
    Friend WithEvents LBLNombre As System.Windows.Forms.Label
    Friend WithEvents TXTNombreParametros As System.Windows.Forms.TextBox
    Friend WithEvents LBLComentario As System.Windows.Forms.Label
    Friend WithEvents TXTComentarioParametros As System.Windows.Forms.TextBox
    Friend WithEvents LNKPublicar As System.Windows.Forms.LinkLabel
    Friend WithEvents CHKPublicar As System.Windows.Forms.CheckBox
    Friend WithEvents PInfo As System.Windows.Forms.Panel
End Class
