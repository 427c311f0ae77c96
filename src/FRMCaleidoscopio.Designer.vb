<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMCaleidoscopio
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMCaleidoscopio))
        Me.GBPatron = New System.Windows.Forms.GroupBox()
        Me.HSBTamañoTriangulo = New System.Windows.Forms.HScrollBar()
        Me.LBLTamaño = New System.Windows.Forms.Label()
        Me.PBVistaPreviaTriangulo = New System.Windows.Forms.PictureBox()
        Me.TemporizadorCaleidoscopio = New System.Windows.Forms.Timer(Me.components)
        Me.SFDGuardarImagen = New System.Windows.Forms.SaveFileDialog()
        Me.CDColorDivisiones = New System.Windows.Forms.ColorDialog()
        Me.CDColorTubo = New System.Windows.Forms.ColorDialog()
        Me.GBImagen = New System.Windows.Forms.GroupBox()
        Me.CHKTubo = New System.Windows.Forms.CheckBox()
        Me.PColorTubo = New System.Windows.Forms.Panel()
        Me.LBLTubo = New System.Windows.Forms.Label()
        Me.CHKDivisiones = New System.Windows.Forms.CheckBox()
        Me.PColorDivisiones = New System.Windows.Forms.Panel()
        Me.LBLDivisiones = New System.Windows.Forms.Label()
        Me.LBTamaños = New System.Windows.Forms.ListBox()
        Me.PBVistaPreviaCaleidoscopio = New System.Windows.Forms.PictureBox()
        Me.CBRelacionesDeAspecto = New System.Windows.Forms.ComboBox()
        Me.PLineaTamaño = New System.Windows.Forms.Panel()
        Me.BTNGuardarCaleidoscopio = New System.Windows.Forms.Button()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.BTNGuardarTextura = New System.Windows.Forms.Button()
        Me.OFDImagen = New System.Windows.Forms.OpenFileDialog()
        Me.BTNExaminar = New System.Windows.Forms.Button()
        Me.RBFractal = New System.Windows.Forms.RadioButton()
        Me.RBImagen = New System.Windows.Forms.RadioButton()
        Me.CHKPrevisualizarCaleidoscopio = New System.Windows.Forms.CheckBox()
        Me.GBPatron.SuspendLayout()
        CType(Me.PBVistaPreviaTriangulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBImagen.SuspendLayout()
        CType(Me.PBVistaPreviaCaleidoscopio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBPatron
        '
        resources.ApplyResources(Me.GBPatron, "GBPatron")
        Me.GBPatron.Controls.Add(Me.HSBTamañoTriangulo)
        Me.GBPatron.Controls.Add(Me.LBLTamaño)
        Me.GBPatron.Controls.Add(Me.PBVistaPreviaTriangulo)
        Me.GBPatron.Name = "GBPatron"
        Me.GBPatron.TabStop = False
        '
        'HSBTamañoTriangulo
        '
        resources.ApplyResources(Me.HSBTamañoTriangulo, "HSBTamañoTriangulo")
        Me.HSBTamañoTriangulo.Name = "HSBTamañoTriangulo"
        '
        'LBLTamaño
        '
        resources.ApplyResources(Me.LBLTamaño, "LBLTamaño")
        Me.LBLTamaño.Name = "LBLTamaño"
        '
        'PBVistaPreviaTriangulo
        '
        resources.ApplyResources(Me.PBVistaPreviaTriangulo, "PBVistaPreviaTriangulo")
        Me.PBVistaPreviaTriangulo.BackColor = System.Drawing.Color.Black
        Me.PBVistaPreviaTriangulo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPreviaTriangulo.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.PBVistaPreviaTriangulo.Name = "PBVistaPreviaTriangulo"
        Me.PBVistaPreviaTriangulo.TabStop = False
        '
        'TemporizadorCaleidoscopio
        '
        Me.TemporizadorCaleidoscopio.Interval = 400
        '
        'SFDGuardarImagen
        '
        resources.ApplyResources(Me.SFDGuardarImagen, "SFDGuardarImagen")
        '
        'CDColorDivisiones
        '
        Me.CDColorDivisiones.AnyColor = True
        Me.CDColorDivisiones.Color = System.Drawing.Color.Transparent
        Me.CDColorDivisiones.FullOpen = True
        Me.CDColorDivisiones.SolidColorOnly = True
        '
        'CDColorTubo
        '
        Me.CDColorTubo.AnyColor = True
        Me.CDColorTubo.FullOpen = True
        Me.CDColorTubo.SolidColorOnly = True
        '
        'GBImagen
        '
        resources.ApplyResources(Me.GBImagen, "GBImagen")
        Me.GBImagen.Controls.Add(Me.CHKTubo)
        Me.GBImagen.Controls.Add(Me.PColorTubo)
        Me.GBImagen.Controls.Add(Me.LBLTubo)
        Me.GBImagen.Controls.Add(Me.CHKDivisiones)
        Me.GBImagen.Controls.Add(Me.PColorDivisiones)
        Me.GBImagen.Controls.Add(Me.LBLDivisiones)
        Me.GBImagen.Controls.Add(Me.LBTamaños)
        Me.GBImagen.Controls.Add(Me.PBVistaPreviaCaleidoscopio)
        Me.GBImagen.Controls.Add(Me.CBRelacionesDeAspecto)
        Me.GBImagen.Controls.Add(Me.PLineaTamaño)
        Me.GBImagen.Name = "GBImagen"
        Me.GBImagen.TabStop = False
        '
        'CHKTubo
        '
        resources.ApplyResources(Me.CHKTubo, "CHKTubo")
        Me.CHKTubo.Name = "CHKTubo"
        Me.CHKTubo.UseVisualStyleBackColor = True
        '
        'PColorTubo
        '
        resources.ApplyResources(Me.PColorTubo, "PColorTubo")
        Me.PColorTubo.BackColor = System.Drawing.Color.Black
        Me.PColorTubo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorTubo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorTubo.Name = "PColorTubo"
        '
        'LBLTubo
        '
        resources.ApplyResources(Me.LBLTubo, "LBLTubo")
        Me.LBLTubo.Name = "LBLTubo"
        '
        'CHKDivisiones
        '
        resources.ApplyResources(Me.CHKDivisiones, "CHKDivisiones")
        Me.CHKDivisiones.Name = "CHKDivisiones"
        Me.CHKDivisiones.UseVisualStyleBackColor = True
        '
        'PColorDivisiones
        '
        resources.ApplyResources(Me.PColorDivisiones, "PColorDivisiones")
        Me.PColorDivisiones.BackColor = System.Drawing.Color.Black
        Me.PColorDivisiones.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorDivisiones.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorDivisiones.Name = "PColorDivisiones"
        '
        'LBLDivisiones
        '
        resources.ApplyResources(Me.LBLDivisiones, "LBLDivisiones")
        Me.LBLDivisiones.Name = "LBLDivisiones"
        '
        'LBTamaños
        '
        resources.ApplyResources(Me.LBTamaños, "LBTamaños")
        Me.LBTamaños.FormattingEnabled = True
        Me.LBTamaños.Name = "LBTamaños"
        '
        'PBVistaPreviaCaleidoscopio
        '
        resources.ApplyResources(Me.PBVistaPreviaCaleidoscopio, "PBVistaPreviaCaleidoscopio")
        Me.PBVistaPreviaCaleidoscopio.BackColor = System.Drawing.Color.Black
        Me.PBVistaPreviaCaleidoscopio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPreviaCaleidoscopio.Name = "PBVistaPreviaCaleidoscopio"
        Me.PBVistaPreviaCaleidoscopio.TabStop = False
        '
        'CBRelacionesDeAspecto
        '
        resources.ApplyResources(Me.CBRelacionesDeAspecto, "CBRelacionesDeAspecto")
        Me.CBRelacionesDeAspecto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBRelacionesDeAspecto.FormattingEnabled = True
        Me.CBRelacionesDeAspecto.Items.AddRange(New Object() {resources.GetString("CBRelacionesDeAspecto.Items"), resources.GetString("CBRelacionesDeAspecto.Items1"), resources.GetString("CBRelacionesDeAspecto.Items2"), resources.GetString("CBRelacionesDeAspecto.Items3"), resources.GetString("CBRelacionesDeAspecto.Items4"), resources.GetString("CBRelacionesDeAspecto.Items5"), resources.GetString("CBRelacionesDeAspecto.Items6")})
        Me.CBRelacionesDeAspecto.Name = "CBRelacionesDeAspecto"
        '
        'PLineaTamaño
        '
        resources.ApplyResources(Me.PLineaTamaño, "PLineaTamaño")
        Me.PLineaTamaño.Name = "PLineaTamaño"
        '
        'BTNGuardarCaleidoscopio
        '
        resources.ApplyResources(Me.BTNGuardarCaleidoscopio, "BTNGuardarCaleidoscopio")
        Me.BTNGuardarCaleidoscopio.Name = "BTNGuardarCaleidoscopio"
        Me.BTNGuardarCaleidoscopio.UseVisualStyleBackColor = True
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'BTNGuardarTextura
        '
        resources.ApplyResources(Me.BTNGuardarTextura, "BTNGuardarTextura")
        Me.BTNGuardarTextura.Name = "BTNGuardarTextura"
        Me.BTNGuardarTextura.UseVisualStyleBackColor = True
        '
        'OFDImagen
        '
        resources.ApplyResources(Me.OFDImagen, "OFDImagen")
        '
        'BTNExaminar
        '
        resources.ApplyResources(Me.BTNExaminar, "BTNExaminar")
        Me.BTNExaminar.Name = "BTNExaminar"
        Me.BTNExaminar.UseVisualStyleBackColor = True
        '
        'RBFractal
        '
        resources.ApplyResources(Me.RBFractal, "RBFractal")
        Me.RBFractal.Name = "RBFractal"
        Me.RBFractal.UseVisualStyleBackColor = True
        '
        'RBImagen
        '
        resources.ApplyResources(Me.RBImagen, "RBImagen")
        Me.RBImagen.Name = "RBImagen"
        Me.RBImagen.UseVisualStyleBackColor = True
        '
        'CHKPrevisualizarCaleidoscopio
        '
        resources.ApplyResources(Me.CHKPrevisualizarCaleidoscopio, "CHKPrevisualizarCaleidoscopio")
        Me.CHKPrevisualizarCaleidoscopio.Name = "CHKPrevisualizarCaleidoscopio"
        Me.CHKPrevisualizarCaleidoscopio.UseVisualStyleBackColor = True
        '
        'FRMCaleidoscopio
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.CHKPrevisualizarCaleidoscopio)
        Me.Controls.Add(Me.RBImagen)
        Me.Controls.Add(Me.RBFractal)
        Me.Controls.Add(Me.BTNExaminar)
        Me.Controls.Add(Me.BTNGuardarCaleidoscopio)
        Me.Controls.Add(Me.PInfo)
        Me.Controls.Add(Me.BTNGuardarTextura)
        Me.Controls.Add(Me.GBImagen)
        Me.Controls.Add(Me.GBPatron)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMCaleidoscopio"
        Me.ShowInTaskbar = False
        Me.GBPatron.ResumeLayout(False)
        Me.GBPatron.PerformLayout()
        CType(Me.PBVistaPreviaTriangulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBImagen.ResumeLayout(False)
        Me.GBImagen.PerformLayout()
        CType(Me.PBVistaPreviaCaleidoscopio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GBPatron As GroupBox
    Friend WithEvents PBVistaPreviaTriangulo As PictureBox
    Friend WithEvents HSBTamañoTriangulo As HScrollBar
    Friend WithEvents LBLTamaño As Label
    Friend WithEvents TemporizadorCaleidoscopio As Timer
    Friend WithEvents SFDGuardarImagen As SaveFileDialog
    Friend WithEvents CDColorDivisiones As ColorDialog
    Friend WithEvents CDColorTubo As ColorDialog
    Friend WithEvents GBImagen As GroupBox
    Friend WithEvents CHKTubo As CheckBox
    Friend WithEvents PColorTubo As Panel
    Friend WithEvents LBLTubo As Label
    Friend WithEvents CHKDivisiones As CheckBox
    Friend WithEvents PColorDivisiones As Panel
    Friend WithEvents LBLDivisiones As Label
    Friend WithEvents LBTamaños As ListBox
    Friend WithEvents CBRelacionesDeAspecto As ComboBox
    Friend WithEvents PBVistaPreviaCaleidoscopio As PictureBox
    Friend WithEvents BTNGuardarCaleidoscopio As Button
    Friend WithEvents PInfo As Panel
    Friend WithEvents BTNGuardarTextura As Button
    Friend WithEvents PLineaTamaño As Panel
    Friend WithEvents OFDImagen As OpenFileDialog
    Friend WithEvents BTNExaminar As Button
    Friend WithEvents RBFractal As RadioButton
    Friend WithEvents RBImagen As RadioButton
    Friend WithEvents CHKPrevisualizarCaleidoscopio As CheckBox
End Class
