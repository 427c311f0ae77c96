<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLGAcercaDe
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
    Friend WithEvents TLPAcercaDe As TableLayoutPanel

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLGAcercaDe))
        Me.TLPAcercaDe = New System.Windows.Forms.TableLayoutPanel()
        Me.TLPCampos = New System.Windows.Forms.TableLayoutPanel()
        Me.LBLProducto = New System.Windows.Forms.Label()
        Me.LBLVersion = New System.Windows.Forms.Label()
        Me.LBLAutor = New System.Windows.Forms.Label()
        Me.RTBTerminos = New System.Windows.Forms.RichTextBox()
        Me.LLDireccionWeb = New System.Windows.Forms.LinkLabel()
        Me.TLPBotones = New System.Windows.Forms.TableLayoutPanel()
        Me.BTNAceptar = New System.Windows.Forms.Button()
        Me.PImagen = New System.Windows.Forms.Panel()
        Me.TLPAcercaDe.SuspendLayout()
        Me.TLPCampos.SuspendLayout()
        Me.TLPBotones.SuspendLayout()
        Me.SuspendLayout()
        '
        'TLPAcercaDe
        '
        resources.ApplyResources(Me.TLPAcercaDe, "TLPAcercaDe")
        Me.TLPAcercaDe.Controls.Add(Me.TLPCampos, 1, 0)
        Me.TLPAcercaDe.Controls.Add(Me.PImagen, 0, 0)
        Me.TLPAcercaDe.Name = "TLPAcercaDe"
        '
        'TLPCampos
        '
        resources.ApplyResources(Me.TLPCampos, "TLPCampos")
        Me.TLPCampos.Controls.Add(Me.LBLProducto, 0, 0)
        Me.TLPCampos.Controls.Add(Me.LBLVersion, 0, 1)
        Me.TLPCampos.Controls.Add(Me.LBLAutor, 0, 2)
        Me.TLPCampos.Controls.Add(Me.RTBTerminos, 0, 4)
        Me.TLPCampos.Controls.Add(Me.LLDireccionWeb, 0, 3)
        Me.TLPCampos.Controls.Add(Me.TLPBotones, 0, 5)
        Me.TLPCampos.Name = "TLPCampos"
        '
        'LBLProducto
        '
        resources.ApplyResources(Me.LBLProducto, "LBLProducto")
        Me.LBLProducto.Name = "LBLProducto"
        '
        'LBLVersion
        '
        resources.ApplyResources(Me.LBLVersion, "LBLVersion")
        Me.LBLVersion.Name = "LBLVersion"
        '
        'LBLAutor
        '
        resources.ApplyResources(Me.LBLAutor, "LBLAutor")
        Me.LBLAutor.Name = "LBLAutor"
        '
        'RTBTerminos
        '
        resources.ApplyResources(Me.RTBTerminos, "RTBTerminos")
        Me.RTBTerminos.Name = "RTBTerminos"
        Me.RTBTerminos.ReadOnly = True
        '
        'LLDireccionWeb
        '
        resources.ApplyResources(Me.LLDireccionWeb, "LLDireccionWeb")
        Me.LLDireccionWeb.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LLDireccionWeb.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.LLDireccionWeb.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LLDireccionWeb.Name = "LLDireccionWeb"
        Me.LLDireccionWeb.TabStop = True
        Me.LLDireccionWeb.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        '
        'TLPBotones
        '
        resources.ApplyResources(Me.TLPBotones, "TLPBotones")
        Me.TLPBotones.Controls.Add(Me.BTNAceptar, 1, 0)
        Me.TLPBotones.Name = "TLPBotones"
        '
        'BTNAceptar
        '
        resources.ApplyResources(Me.BTNAceptar, "BTNAceptar")
        Me.BTNAceptar.Name = "BTNAceptar"
        Me.BTNAceptar.UseVisualStyleBackColor = True
        '
        'PImagen
        '
        resources.ApplyResources(Me.PImagen, "PImagen")
        Me.PImagen.Name = "PImagen"
        '
        'DLGAcercaDe
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.TLPAcercaDe)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DLGAcercaDe"
        Me.ShowInTaskbar = False
        Me.TLPAcercaDe.ResumeLayout(False)
        Me.TLPCampos.ResumeLayout(False)
        Me.TLPCampos.PerformLayout()
        Me.TLPBotones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TLPCampos As TableLayoutPanel
    Friend WithEvents LBLProducto As Label
    Friend WithEvents LBLAutor As Label
    Friend WithEvents LBLVersion As Label
    Friend WithEvents RTBTerminos As RichTextBox
    Friend WithEvents PImagen As Panel
    Friend WithEvents LLDireccionWeb As LinkLabel
    Friend WithEvents TLPBotones As TableLayoutPanel
    Friend WithEvents BTNAceptar As Button
End Class
