<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLGMensajesFormula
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLGMensajesFormula))
        Me.TLPMensaje = New System.Windows.Forms.TableLayoutPanel()
        Me.PBImagen = New System.Windows.Forms.PictureBox()
        Me.LBLMensaje = New System.Windows.Forms.Label()
        Me.BTNSiATodo = New System.Windows.Forms.Button()
        Me.BTNNoATodo = New System.Windows.Forms.Button()
        Me.BTNNo = New System.Windows.Forms.Button()
        Me.BTNCancelar = New System.Windows.Forms.Button()
        Me.BTNSi = New System.Windows.Forms.Button()
        Me.TLPTipo5 = New System.Windows.Forms.TableLayoutPanel()
        Me.LBLContinuar = New System.Windows.Forms.Label()
        Me.RTBInformacion = New System.Windows.Forms.RichTextBox()
        Me.TLPMensaje.SuspendLayout()
        CType(Me.PBImagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TLPTipo5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TLPMensaje
        '
        resources.ApplyResources(Me.TLPMensaje, "TLPMensaje")
        Me.TLPMensaje.Controls.Add(Me.PBImagen, 0, 0)
        Me.TLPMensaje.Controls.Add(Me.LBLMensaje, 1, 0)
        Me.TLPMensaje.Name = "TLPMensaje"
        '
        'PBImagen
        '
        resources.ApplyResources(Me.PBImagen, "PBImagen")
        Me.PBImagen.BackColor = System.Drawing.Color.Black
        Me.PBImagen.Name = "PBImagen"
        Me.PBImagen.TabStop = False
        '
        'LBLMensaje
        '
        resources.ApplyResources(Me.LBLMensaje, "LBLMensaje")
        Me.LBLMensaje.AutoEllipsis = True
        Me.LBLMensaje.Name = "LBLMensaje"
        '
        'BTNSiATodo
        '
        resources.ApplyResources(Me.BTNSiATodo, "BTNSiATodo")
        Me.BTNSiATodo.Name = "BTNSiATodo"
        '
        'BTNNoATodo
        '
        resources.ApplyResources(Me.BTNNoATodo, "BTNNoATodo")
        Me.BTNNoATodo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNNoATodo.Name = "BTNNoATodo"
        '
        'BTNNo
        '
        resources.ApplyResources(Me.BTNNo, "BTNNo")
        Me.BTNNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNNo.Name = "BTNNo"
        '
        'BTNCancelar
        '
        resources.ApplyResources(Me.BTNCancelar, "BTNCancelar")
        Me.BTNCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancelar.Name = "BTNCancelar"
        '
        'BTNSi
        '
        resources.ApplyResources(Me.BTNSi, "BTNSi")
        Me.BTNSi.Name = "BTNSi"
        '
        'TLPTipo5
        '
        resources.ApplyResources(Me.TLPTipo5, "TLPTipo5")
        Me.TLPTipo5.Controls.Add(Me.BTNSi, 0, 0)
        Me.TLPTipo5.Controls.Add(Me.BTNCancelar, 4, 0)
        Me.TLPTipo5.Controls.Add(Me.BTNNo, 1, 0)
        Me.TLPTipo5.Controls.Add(Me.BTNNoATodo, 3, 0)
        Me.TLPTipo5.Controls.Add(Me.BTNSiATodo, 2, 0)
        Me.TLPTipo5.Name = "TLPTipo5"
        '
        'LBLContinuar
        '
        resources.ApplyResources(Me.LBLContinuar, "LBLContinuar")
        Me.LBLContinuar.Name = "LBLContinuar"
        '
        'RTBInformacion
        '
        resources.ApplyResources(Me.RTBInformacion, "RTBInformacion")
        Me.RTBInformacion.Name = "RTBInformacion"
        Me.RTBInformacion.ReadOnly = True
        '
        'DLGMensajesFormula
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.RTBInformacion)
        Me.Controls.Add(Me.LBLContinuar)
        Me.Controls.Add(Me.TLPTipo5)
        Me.Controls.Add(Me.TLPMensaje)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DLGMensajesFormula"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.TLPMensaje.ResumeLayout(False)
        CType(Me.PBImagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TLPTipo5.ResumeLayout(False)
        Me.TLPTipo5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TLPMensaje As TableLayoutPanel
    Friend WithEvents PBImagen As PictureBox
    Friend WithEvents LBLMensaje As Label
    Friend WithEvents BTNSiATodo As Button
    Friend WithEvents BTNNoATodo As Button
    Friend WithEvents BTNNo As Button
    Friend WithEvents BTNCancelar As Button
    Friend WithEvents BTNSi As Button
    Friend WithEvents TLPTipo5 As TableLayoutPanel
    Friend WithEvents LBLContinuar As Label
    Friend WithEvents RTBInformacion As RichTextBox
End Class
