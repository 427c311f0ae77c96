<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCopos
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMCopos))
        Me.CHKPrevisualizarCopos = New System.Windows.Forms.CheckBox()
        Me.BTNGuardarImagen = New System.Windows.Forms.Button()
        Me.CHKMostrarCuadricula = New System.Windows.Forms.CheckBox()
        Me.LBLGrosor = New System.Windows.Forms.Label()
        Me.TBGrosor = New System.Windows.Forms.TrackBar()
        Me.CHKAjustarCuadricula = New System.Windows.Forms.CheckBox()
        Me.PBVistaPreviaCopo = New System.Windows.Forms.PictureBox()
        Me.PBVistaPreviaPatron = New System.Windows.Forms.PictureBox()
        Me.CDColor = New System.Windows.Forms.ColorDialog()
        Me.SFDGuardarCopo = New System.Windows.Forms.SaveFileDialog()
        Me.GBColor = New System.Windows.Forms.GroupBox()
        Me.PColorInterior = New System.Windows.Forms.Panel()
        Me.LBLColorInterior = New System.Windows.Forms.Label()
        Me.CHKColorExterior = New System.Windows.Forms.CheckBox()
        Me.PColorExterior = New System.Windows.Forms.Panel()
        Me.LBLColorExterior = New System.Windows.Forms.Label()
        Me.LBLTamaño = New System.Windows.Forms.Label()
        Me.CBTamaños = New System.Windows.Forms.ComboBox()
        Me.BTNResetearValores = New System.Windows.Forms.Button()
        CType(Me.TBGrosor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBVistaPreviaCopo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBVistaPreviaPatron, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBColor.SuspendLayout()
        Me.SuspendLayout()
        '
        'CHKPrevisualizarCopos
        '
        resources.ApplyResources(Me.CHKPrevisualizarCopos, "CHKPrevisualizarCopos")
        Me.CHKPrevisualizarCopos.Name = "CHKPrevisualizarCopos"
        Me.CHKPrevisualizarCopos.UseVisualStyleBackColor = True
        '
        'BTNGuardarImagen
        '
        resources.ApplyResources(Me.BTNGuardarImagen, "BTNGuardarImagen")
        Me.BTNGuardarImagen.Name = "BTNGuardarImagen"
        Me.BTNGuardarImagen.UseVisualStyleBackColor = True
        '
        'CHKMostrarCuadricula
        '
        resources.ApplyResources(Me.CHKMostrarCuadricula, "CHKMostrarCuadricula")
        Me.CHKMostrarCuadricula.Checked = True
        Me.CHKMostrarCuadricula.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKMostrarCuadricula.Name = "CHKMostrarCuadricula"
        Me.CHKMostrarCuadricula.UseVisualStyleBackColor = True
        '
        'LBLGrosor
        '
        resources.ApplyResources(Me.LBLGrosor, "LBLGrosor")
        Me.LBLGrosor.Name = "LBLGrosor"
        '
        'TBGrosor
        '
        resources.ApplyResources(Me.TBGrosor, "TBGrosor")
        Me.TBGrosor.LargeChange = 1
        Me.TBGrosor.Maximum = 5
        Me.TBGrosor.Minimum = 1
        Me.TBGrosor.Name = "TBGrosor"
        Me.TBGrosor.Value = 3
        '
        'CHKAjustarCuadricula
        '
        resources.ApplyResources(Me.CHKAjustarCuadricula, "CHKAjustarCuadricula")
        Me.CHKAjustarCuadricula.Checked = True
        Me.CHKAjustarCuadricula.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKAjustarCuadricula.Name = "CHKAjustarCuadricula"
        Me.CHKAjustarCuadricula.UseVisualStyleBackColor = True
        '
        'PBVistaPreviaCopo
        '
        resources.ApplyResources(Me.PBVistaPreviaCopo, "PBVistaPreviaCopo")
        Me.PBVistaPreviaCopo.BackgroundImage = Global.FFExplorer.My.Resources.Resources.Transparencia
        Me.PBVistaPreviaCopo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBVistaPreviaCopo.Name = "PBVistaPreviaCopo"
        Me.PBVistaPreviaCopo.TabStop = False
        '
        'PBVistaPreviaPatron
        '
        resources.ApplyResources(Me.PBVistaPreviaPatron, "PBVistaPreviaPatron")
        Me.PBVistaPreviaPatron.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PBVistaPreviaPatron.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBVistaPreviaPatron.Name = "PBVistaPreviaPatron"
        Me.PBVistaPreviaPatron.TabStop = False
        '
        'CDColor
        '
        Me.CDColor.AnyColor = True
        Me.CDColor.Color = System.Drawing.Color.Transparent
        Me.CDColor.FullOpen = True
        Me.CDColor.SolidColorOnly = True
        '
        'SFDGuardarCopo
        '
        resources.ApplyResources(Me.SFDGuardarCopo, "SFDGuardarCopo")
        '
        'GBColor
        '
        resources.ApplyResources(Me.GBColor, "GBColor")
        Me.GBColor.Controls.Add(Me.PColorInterior)
        Me.GBColor.Controls.Add(Me.LBLColorInterior)
        Me.GBColor.Controls.Add(Me.CHKColorExterior)
        Me.GBColor.Controls.Add(Me.PColorExterior)
        Me.GBColor.Controls.Add(Me.LBLColorExterior)
        Me.GBColor.Name = "GBColor"
        Me.GBColor.TabStop = False
        '
        'PColorInterior
        '
        resources.ApplyResources(Me.PColorInterior, "PColorInterior")
        Me.PColorInterior.BackColor = System.Drawing.Color.Black
        Me.PColorInterior.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorInterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorInterior.Name = "PColorInterior"
        '
        'LBLColorInterior
        '
        resources.ApplyResources(Me.LBLColorInterior, "LBLColorInterior")
        Me.LBLColorInterior.Name = "LBLColorInterior"
        '
        'CHKColorExterior
        '
        resources.ApplyResources(Me.CHKColorExterior, "CHKColorExterior")
        Me.CHKColorExterior.Checked = True
        Me.CHKColorExterior.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKColorExterior.Name = "CHKColorExterior"
        Me.CHKColorExterior.UseVisualStyleBackColor = True
        '
        'PColorExterior
        '
        resources.ApplyResources(Me.PColorExterior, "PColorExterior")
        Me.PColorExterior.BackColor = System.Drawing.Color.Black
        Me.PColorExterior.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorExterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorExterior.Name = "PColorExterior"
        '
        'LBLColorExterior
        '
        resources.ApplyResources(Me.LBLColorExterior, "LBLColorExterior")
        Me.LBLColorExterior.Name = "LBLColorExterior"
        '
        'LBLTamaño
        '
        resources.ApplyResources(Me.LBLTamaño, "LBLTamaño")
        Me.LBLTamaño.Name = "LBLTamaño"
        '
        'CBTamaños
        '
        resources.ApplyResources(Me.CBTamaños, "CBTamaños")
        Me.CBTamaños.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTamaños.FormattingEnabled = True
        Me.CBTamaños.Name = "CBTamaños"
        '
        'BTNResetearValores
        '
        resources.ApplyResources(Me.BTNResetearValores, "BTNResetearValores")
        Me.BTNResetearValores.Name = "BTNResetearValores"
        Me.BTNResetearValores.UseVisualStyleBackColor = True
        '
        'FRMCopos
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.TBGrosor)
        Me.Controls.Add(Me.BTNResetearValores)
        Me.Controls.Add(Me.LBLTamaño)
        Me.Controls.Add(Me.CBTamaños)
        Me.Controls.Add(Me.GBColor)
        Me.Controls.Add(Me.BTNGuardarImagen)
        Me.Controls.Add(Me.CHKMostrarCuadricula)
        Me.Controls.Add(Me.LBLGrosor)
        Me.Controls.Add(Me.CHKAjustarCuadricula)
        Me.Controls.Add(Me.PBVistaPreviaCopo)
        Me.Controls.Add(Me.PBVistaPreviaPatron)
        Me.Controls.Add(Me.CHKPrevisualizarCopos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMCopos"
        Me.ShowInTaskbar = False
        CType(Me.TBGrosor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBVistaPreviaCopo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBVistaPreviaPatron, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBColor.ResumeLayout(False)
        Me.GBColor.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CHKPrevisualizarCopos As CheckBox
    Friend WithEvents BTNGuardarImagen As Button
    Friend WithEvents CHKMostrarCuadricula As CheckBox
    Friend WithEvents LBLGrosor As Label
    Friend WithEvents TBGrosor As TrackBar
    Friend WithEvents CHKAjustarCuadricula As CheckBox
    Friend WithEvents PBVistaPreviaCopo As PictureBox
    Friend WithEvents PBVistaPreviaPatron As PictureBox
    Friend WithEvents CDColor As ColorDialog
    Friend WithEvents SFDGuardarCopo As SaveFileDialog
    Friend WithEvents GBColor As GroupBox
    Friend WithEvents PColorInterior As Panel
    Friend WithEvents LBLColorInterior As Label
    Friend WithEvents CHKColorExterior As CheckBox
    Friend WithEvents PColorExterior As Panel
    Friend WithEvents LBLColorExterior As Label
    Friend WithEvents LBLTamaño As Label
    Friend WithEvents CBTamaños As ComboBox
    Friend WithEvents BTNResetearValores As Button
End Class
