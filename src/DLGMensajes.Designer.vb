<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLGMensajes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLGMensajes))
        Me.TLPTipo5 = New System.Windows.Forms.TableLayoutPanel()
        Me.BTNSi5 = New System.Windows.Forms.Button()
        Me.BTNCancelar5 = New System.Windows.Forms.Button()
        Me.BTNNo5 = New System.Windows.Forms.Button()
        Me.BTNNoATodo5 = New System.Windows.Forms.Button()
        Me.BTNSiATodo5 = New System.Windows.Forms.Button()
        Me.TLPMensaje = New System.Windows.Forms.TableLayoutPanel()
        Me.PBImagen = New System.Windows.Forms.PictureBox()
        Me.LBLMensaje = New System.Windows.Forms.Label()
        Me.TLPTipo4 = New System.Windows.Forms.TableLayoutPanel()
        Me.BTNNo4 = New System.Windows.Forms.Button()
        Me.BTNSi4 = New System.Windows.Forms.Button()
        Me.BTNCancelar4 = New System.Windows.Forms.Button()
        Me.BTNSiATodo4 = New System.Windows.Forms.Button()
        Me.TLPTipo1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BTNSi2 = New System.Windows.Forms.Button()
        Me.BTNNo2 = New System.Windows.Forms.Button()
        Me.TLPTipo2 = New System.Windows.Forms.TableLayoutPanel()
        Me.CHKRealizarSiempre = New System.Windows.Forms.CheckBox()
        Me.BTNSi1 = New System.Windows.Forms.Button()
        Me.BTNNo1 = New System.Windows.Forms.Button()
        Me.TLPTipo3 = New System.Windows.Forms.TableLayoutPanel()
        Me.BTNSi3 = New System.Windows.Forms.Button()
        Me.BTNNo3 = New System.Windows.Forms.Button()
        Me.BTNDescartar3 = New System.Windows.Forms.Button()
        Me.TLPTipo6 = New System.Windows.Forms.TableLayoutPanel()
        Me.PBActividad = New System.Windows.Forms.ProgressBar()
        Me.TLPTipo5.SuspendLayout()
        Me.TLPMensaje.SuspendLayout()
        CType(Me.PBImagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TLPTipo4.SuspendLayout()
        Me.TLPTipo1.SuspendLayout()
        Me.TLPTipo2.SuspendLayout()
        Me.TLPTipo3.SuspendLayout()
        Me.TLPTipo6.SuspendLayout()
        Me.SuspendLayout()
        '
        'TLPTipo5
        '
        resources.ApplyResources(Me.TLPTipo5, "TLPTipo5")
        Me.TLPTipo5.Controls.Add(Me.BTNSi5, 0, 0)
        Me.TLPTipo5.Controls.Add(Me.BTNCancelar5, 4, 0)
        Me.TLPTipo5.Controls.Add(Me.BTNNo5, 1, 0)
        Me.TLPTipo5.Controls.Add(Me.BTNNoATodo5, 3, 0)
        Me.TLPTipo5.Controls.Add(Me.BTNSiATodo5, 2, 0)
        Me.TLPTipo5.Name = "TLPTipo5"
        '
        'BTNSi5
        '
        resources.ApplyResources(Me.BTNSi5, "BTNSi5")
        Me.BTNSi5.Name = "BTNSi5"
        '
        'BTNCancelar5
        '
        resources.ApplyResources(Me.BTNCancelar5, "BTNCancelar5")
        Me.BTNCancelar5.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancelar5.Name = "BTNCancelar5"
        '
        'BTNNo5
        '
        resources.ApplyResources(Me.BTNNo5, "BTNNo5")
        Me.BTNNo5.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNNo5.Name = "BTNNo5"
        '
        'BTNNoATodo5
        '
        resources.ApplyResources(Me.BTNNoATodo5, "BTNNoATodo5")
        Me.BTNNoATodo5.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNNoATodo5.Name = "BTNNoATodo5"
        '
        'BTNSiATodo5
        '
        resources.ApplyResources(Me.BTNSiATodo5, "BTNSiATodo5")
        Me.BTNSiATodo5.Name = "BTNSiATodo5"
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
        Me.PBImagen.Name = "PBImagen"
        Me.PBImagen.TabStop = False
        '
        'LBLMensaje
        '
        resources.ApplyResources(Me.LBLMensaje, "LBLMensaje")
        Me.LBLMensaje.AutoEllipsis = True
        Me.LBLMensaje.Name = "LBLMensaje"
        '
        'TLPTipo4
        '
        resources.ApplyResources(Me.TLPTipo4, "TLPTipo4")
        Me.TLPTipo4.Controls.Add(Me.BTNNo4, 1, 0)
        Me.TLPTipo4.Controls.Add(Me.BTNSi4, 0, 0)
        Me.TLPTipo4.Controls.Add(Me.BTNCancelar4, 3, 0)
        Me.TLPTipo4.Controls.Add(Me.BTNSiATodo4, 2, 0)
        Me.TLPTipo4.Name = "TLPTipo4"
        '
        'BTNNo4
        '
        resources.ApplyResources(Me.BTNNo4, "BTNNo4")
        Me.BTNNo4.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNNo4.Name = "BTNNo4"
        '
        'BTNSi4
        '
        resources.ApplyResources(Me.BTNSi4, "BTNSi4")
        Me.BTNSi4.Name = "BTNSi4"
        '
        'BTNCancelar4
        '
        resources.ApplyResources(Me.BTNCancelar4, "BTNCancelar4")
        Me.BTNCancelar4.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancelar4.Name = "BTNCancelar4"
        '
        'BTNSiATodo4
        '
        resources.ApplyResources(Me.BTNSiATodo4, "BTNSiATodo4")
        Me.BTNSiATodo4.Name = "BTNSiATodo4"
        '
        'TLPTipo1
        '
        resources.ApplyResources(Me.TLPTipo1, "TLPTipo1")
        Me.TLPTipo1.Controls.Add(Me.BTNSi2, 0, 0)
        Me.TLPTipo1.Controls.Add(Me.BTNNo2, 1, 0)
        Me.TLPTipo1.Name = "TLPTipo1"
        '
        'BTNSi2
        '
        resources.ApplyResources(Me.BTNSi2, "BTNSi2")
        Me.BTNSi2.Name = "BTNSi2"
        '
        'BTNNo2
        '
        resources.ApplyResources(Me.BTNNo2, "BTNNo2")
        Me.BTNNo2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNNo2.Name = "BTNNo2"
        '
        'TLPTipo2
        '
        resources.ApplyResources(Me.TLPTipo2, "TLPTipo2")
        Me.TLPTipo2.Controls.Add(Me.CHKRealizarSiempre, 0, 0)
        Me.TLPTipo2.Controls.Add(Me.BTNSi1, 1, 0)
        Me.TLPTipo2.Controls.Add(Me.BTNNo1, 2, 0)
        Me.TLPTipo2.Name = "TLPTipo2"
        '
        'CHKRealizarSiempre
        '
        resources.ApplyResources(Me.CHKRealizarSiempre, "CHKRealizarSiempre")
        Me.CHKRealizarSiempre.Name = "CHKRealizarSiempre"
        Me.CHKRealizarSiempre.UseVisualStyleBackColor = True
        '
        'BTNSi1
        '
        resources.ApplyResources(Me.BTNSi1, "BTNSi1")
        Me.BTNSi1.Name = "BTNSi1"
        '
        'BTNNo1
        '
        resources.ApplyResources(Me.BTNNo1, "BTNNo1")
        Me.BTNNo1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNNo1.Name = "BTNNo1"
        '
        'TLPTipo3
        '
        resources.ApplyResources(Me.TLPTipo3, "TLPTipo3")
        Me.TLPTipo3.Controls.Add(Me.BTNSi3, 0, 0)
        Me.TLPTipo3.Controls.Add(Me.BTNNo3, 1, 0)
        Me.TLPTipo3.Controls.Add(Me.BTNDescartar3, 2, 0)
        Me.TLPTipo3.Name = "TLPTipo3"
        '
        'BTNSi3
        '
        resources.ApplyResources(Me.BTNSi3, "BTNSi3")
        Me.BTNSi3.Name = "BTNSi3"
        '
        'BTNNo3
        '
        resources.ApplyResources(Me.BTNNo3, "BTNNo3")
        Me.BTNNo3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNNo3.Name = "BTNNo3"
        '
        'BTNDescartar3
        '
        resources.ApplyResources(Me.BTNDescartar3, "BTNDescartar3")
        Me.BTNDescartar3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNDescartar3.Name = "BTNDescartar3"
        '
        'TLPTipo6
        '
        resources.ApplyResources(Me.TLPTipo6, "TLPTipo6")
        Me.TLPTipo6.Controls.Add(Me.PBActividad, 0, 0)
        Me.TLPTipo6.Name = "TLPTipo6"
        '
        'PBActividad
        '
        resources.ApplyResources(Me.PBActividad, "PBActividad")
        Me.PBActividad.Name = "PBActividad"
        Me.PBActividad.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'DLGMensajes
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.TLPTipo1)
        Me.Controls.Add(Me.TLPTipo2)
        Me.Controls.Add(Me.TLPTipo6)
        Me.Controls.Add(Me.TLPTipo5)
        Me.Controls.Add(Me.TLPTipo4)
        Me.Controls.Add(Me.TLPTipo3)
        Me.Controls.Add(Me.TLPMensaje)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DLGMensajes"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.TLPTipo5.ResumeLayout(False)
        Me.TLPTipo5.PerformLayout()
        Me.TLPMensaje.ResumeLayout(False)
        CType(Me.PBImagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TLPTipo4.ResumeLayout(False)
        Me.TLPTipo4.PerformLayout()
        Me.TLPTipo1.ResumeLayout(False)
        Me.TLPTipo1.PerformLayout()
        Me.TLPTipo2.ResumeLayout(False)
        Me.TLPTipo2.PerformLayout()
        Me.TLPTipo3.ResumeLayout(False)
        Me.TLPTipo3.PerformLayout()
        Me.TLPTipo6.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TLPTipo5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BTNSi5 As System.Windows.Forms.Button
    Friend WithEvents BTNNo5 As System.Windows.Forms.Button
    Friend WithEvents BTNSiATodo5 As System.Windows.Forms.Button
    Friend WithEvents BTNCancelar5 As System.Windows.Forms.Button
    Friend WithEvents BTNNoATodo5 As System.Windows.Forms.Button
    Friend WithEvents TLPMensaje As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PBImagen As System.Windows.Forms.PictureBox
    Friend WithEvents LBLMensaje As System.Windows.Forms.Label
    Friend WithEvents TLPTipo4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BTNSi4 As System.Windows.Forms.Button
    Friend WithEvents BTNCancelar4 As System.Windows.Forms.Button
    Friend WithEvents BTNSiATodo4 As System.Windows.Forms.Button
    Friend WithEvents BTNNo4 As System.Windows.Forms.Button
    Friend WithEvents TLPTipo1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BTNSi2 As System.Windows.Forms.Button
    Friend WithEvents BTNNo2 As System.Windows.Forms.Button
    Friend WithEvents TLPTipo2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CHKRealizarSiempre As System.Windows.Forms.CheckBox
    Friend WithEvents BTNSi1 As System.Windows.Forms.Button
    Friend WithEvents BTNNo1 As System.Windows.Forms.Button
    Friend WithEvents TLPTipo3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BTNSi3 As System.Windows.Forms.Button
    Friend WithEvents BTNNo3 As System.Windows.Forms.Button
    Friend WithEvents BTNDescartar3 As System.Windows.Forms.Button
    Friend WithEvents TLPTipo6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PBActividad As System.Windows.Forms.ProgressBar
End Class
