<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMPitagoras
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If MBPitagoras IsNot Nothing Then MBPitagoras.Dispose()
                If components IsNot Nothing Then
                    components.Dispose()
                End If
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMPitagoras))
        Me.SFDGuardarPitagoras = New System.Windows.Forms.SaveFileDialog()
        Me.GBArbol = New System.Windows.Forms.GroupBox()
        Me.CHKZigZag = New System.Windows.Forms.CheckBox()
        Me.LBLValorTamañoArbol = New System.Windows.Forms.Label()
        Me.HSBTamañoArbol = New System.Windows.Forms.HScrollBar()
        Me.LBLTamañoArbol = New System.Windows.Forms.Label()
        Me.LBLValorTronco = New System.Windows.Forms.Label()
        Me.HSBTronco = New System.Windows.Forms.HScrollBar()
        Me.LBLTronco = New System.Windows.Forms.Label()
        Me.LBLValorAngulo = New System.Windows.Forms.Label()
        Me.HSBAngulos = New System.Windows.Forms.HScrollBar()
        Me.LBLAngulos = New System.Windows.Forms.Label()
        Me.PBVistaPrevia = New System.Windows.Forms.PictureBox()
        Me.LBLValorIteraciones = New System.Windows.Forms.Label()
        Me.HSBIteraciones = New System.Windows.Forms.HScrollBar()
        Me.LBLIteraciones = New System.Windows.Forms.Label()
        Me.TemporizadorPitagoras = New System.Windows.Forms.Timer(Me.components)
        Me.BTNGuardarImagen = New System.Windows.Forms.Button()
        Me.CDColor = New System.Windows.Forms.ColorDialog()
        Me.GBImagen = New System.Windows.Forms.GroupBox()
        Me.CHKColorExterior = New System.Windows.Forms.CheckBox()
        Me.LBLTamañoImagen = New System.Windows.Forms.Label()
        Me.LBLColorInterior = New System.Windows.Forms.Label()
        Me.PColorInterior = New System.Windows.Forms.Panel()
        Me.LBLColorExterior = New System.Windows.Forms.Label()
        Me.PColorExterior = New System.Windows.Forms.Panel()
        Me.LBTamaños = New System.Windows.Forms.ListBox()
        Me.CHKPrevisualizarPitagoras = New System.Windows.Forms.CheckBox()
        Me.GBArbol.SuspendLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBImagen.SuspendLayout()
        Me.SuspendLayout()
        '
        'SFDGuardarPitagoras
        '
        resources.ApplyResources(Me.SFDGuardarPitagoras, "SFDGuardarPitagoras")
        '
        'GBArbol
        '
        resources.ApplyResources(Me.GBArbol, "GBArbol")
        Me.GBArbol.Controls.Add(Me.CHKZigZag)
        Me.GBArbol.Controls.Add(Me.LBLValorTamañoArbol)
        Me.GBArbol.Controls.Add(Me.HSBTamañoArbol)
        Me.GBArbol.Controls.Add(Me.LBLTamañoArbol)
        Me.GBArbol.Controls.Add(Me.LBLValorTronco)
        Me.GBArbol.Controls.Add(Me.HSBTronco)
        Me.GBArbol.Controls.Add(Me.LBLTronco)
        Me.GBArbol.Controls.Add(Me.LBLValorAngulo)
        Me.GBArbol.Controls.Add(Me.HSBAngulos)
        Me.GBArbol.Controls.Add(Me.LBLAngulos)
        Me.GBArbol.Controls.Add(Me.PBVistaPrevia)
        Me.GBArbol.Controls.Add(Me.LBLValorIteraciones)
        Me.GBArbol.Controls.Add(Me.HSBIteraciones)
        Me.GBArbol.Controls.Add(Me.LBLIteraciones)
        Me.GBArbol.Name = "GBArbol"
        Me.GBArbol.TabStop = False
        '
        'CHKZigZag
        '
        resources.ApplyResources(Me.CHKZigZag, "CHKZigZag")
        Me.CHKZigZag.Name = "CHKZigZag"
        Me.CHKZigZag.UseVisualStyleBackColor = True
        '
        'LBLValorTamañoArbol
        '
        resources.ApplyResources(Me.LBLValorTamañoArbol, "LBLValorTamañoArbol")
        Me.LBLValorTamañoArbol.Name = "LBLValorTamañoArbol"
        '
        'HSBTamañoArbol
        '
        resources.ApplyResources(Me.HSBTamañoArbol, "HSBTamañoArbol")
        Me.HSBTamañoArbol.Name = "HSBTamañoArbol"
        Me.HSBTamañoArbol.Value = 100
        '
        'LBLTamañoArbol
        '
        resources.ApplyResources(Me.LBLTamañoArbol, "LBLTamañoArbol")
        Me.LBLTamañoArbol.Name = "LBLTamañoArbol"
        '
        'LBLValorTronco
        '
        resources.ApplyResources(Me.LBLValorTronco, "LBLValorTronco")
        Me.LBLValorTronco.Name = "LBLValorTronco"
        '
        'HSBTronco
        '
        resources.ApplyResources(Me.HSBTronco, "HSBTronco")
        Me.HSBTronco.LargeChange = 1
        Me.HSBTronco.Maximum = 0
        Me.HSBTronco.Name = "HSBTronco"
        '
        'LBLTronco
        '
        resources.ApplyResources(Me.LBLTronco, "LBLTronco")
        Me.LBLTronco.Name = "LBLTronco"
        '
        'LBLValorAngulo
        '
        resources.ApplyResources(Me.LBLValorAngulo, "LBLValorAngulo")
        Me.LBLValorAngulo.Name = "LBLValorAngulo"
        '
        'HSBAngulos
        '
        resources.ApplyResources(Me.HSBAngulos, "HSBAngulos")
        Me.HSBAngulos.LargeChange = 1
        Me.HSBAngulos.Name = "HSBAngulos"
        Me.HSBAngulos.Value = 50
        '
        'LBLAngulos
        '
        resources.ApplyResources(Me.LBLAngulos, "LBLAngulos")
        Me.LBLAngulos.Name = "LBLAngulos"
        '
        'PBVistaPrevia
        '
        resources.ApplyResources(Me.PBVistaPrevia, "PBVistaPrevia")
        Me.PBVistaPrevia.BackColor = System.Drawing.Color.Transparent
        Me.PBVistaPrevia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPrevia.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVistaPrevia.Name = "PBVistaPrevia"
        Me.PBVistaPrevia.TabStop = False
        '
        'LBLValorIteraciones
        '
        resources.ApplyResources(Me.LBLValorIteraciones, "LBLValorIteraciones")
        Me.LBLValorIteraciones.Name = "LBLValorIteraciones"
        '
        'HSBIteraciones
        '
        resources.ApplyResources(Me.HSBIteraciones, "HSBIteraciones")
        Me.HSBIteraciones.LargeChange = 1
        Me.HSBIteraciones.Maximum = 16
        Me.HSBIteraciones.Name = "HSBIteraciones"
        Me.HSBIteraciones.Value = 5
        '
        'LBLIteraciones
        '
        resources.ApplyResources(Me.LBLIteraciones, "LBLIteraciones")
        Me.LBLIteraciones.Name = "LBLIteraciones"
        '
        'TemporizadorPitagoras
        '
        Me.TemporizadorPitagoras.Interval = 200
        '
        'BTNGuardarImagen
        '
        resources.ApplyResources(Me.BTNGuardarImagen, "BTNGuardarImagen")
        Me.BTNGuardarImagen.Name = "BTNGuardarImagen"
        Me.BTNGuardarImagen.UseVisualStyleBackColor = True
        '
        'CDColor
        '
        Me.CDColor.AnyColor = True
        Me.CDColor.Color = System.Drawing.Color.Transparent
        Me.CDColor.FullOpen = True
        Me.CDColor.SolidColorOnly = True
        '
        'GBImagen
        '
        resources.ApplyResources(Me.GBImagen, "GBImagen")
        Me.GBImagen.Controls.Add(Me.CHKColorExterior)
        Me.GBImagen.Controls.Add(Me.LBLTamañoImagen)
        Me.GBImagen.Controls.Add(Me.LBLColorInterior)
        Me.GBImagen.Controls.Add(Me.PColorInterior)
        Me.GBImagen.Controls.Add(Me.LBLColorExterior)
        Me.GBImagen.Controls.Add(Me.PColorExterior)
        Me.GBImagen.Controls.Add(Me.LBTamaños)
        Me.GBImagen.Name = "GBImagen"
        Me.GBImagen.TabStop = False
        '
        'CHKColorExterior
        '
        resources.ApplyResources(Me.CHKColorExterior, "CHKColorExterior")
        Me.CHKColorExterior.Checked = True
        Me.CHKColorExterior.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKColorExterior.Name = "CHKColorExterior"
        Me.CHKColorExterior.UseVisualStyleBackColor = True
        '
        'LBLTamañoImagen
        '
        resources.ApplyResources(Me.LBLTamañoImagen, "LBLTamañoImagen")
        Me.LBLTamañoImagen.Name = "LBLTamañoImagen"
        '
        'LBLColorInterior
        '
        resources.ApplyResources(Me.LBLColorInterior, "LBLColorInterior")
        Me.LBLColorInterior.Name = "LBLColorInterior"
        '
        'PColorInterior
        '
        resources.ApplyResources(Me.PColorInterior, "PColorInterior")
        Me.PColorInterior.BackColor = System.Drawing.Color.Black
        Me.PColorInterior.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorInterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorInterior.Name = "PColorInterior"
        '
        'LBLColorExterior
        '
        resources.ApplyResources(Me.LBLColorExterior, "LBLColorExterior")
        Me.LBLColorExterior.Name = "LBLColorExterior"
        '
        'PColorExterior
        '
        resources.ApplyResources(Me.PColorExterior, "PColorExterior")
        Me.PColorExterior.BackColor = System.Drawing.Color.Black
        Me.PColorExterior.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorExterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorExterior.Name = "PColorExterior"
        '
        'LBTamaños
        '
        resources.ApplyResources(Me.LBTamaños, "LBTamaños")
        Me.LBTamaños.FormattingEnabled = True
        Me.LBTamaños.Name = "LBTamaños"
        '
        'CHKPrevisualizarPitagoras
        '
        resources.ApplyResources(Me.CHKPrevisualizarPitagoras, "CHKPrevisualizarPitagoras")
        Me.CHKPrevisualizarPitagoras.Name = "CHKPrevisualizarPitagoras"
        Me.CHKPrevisualizarPitagoras.UseVisualStyleBackColor = True
        '
        'FRMPitagoras
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.CHKPrevisualizarPitagoras)
        Me.Controls.Add(Me.GBImagen)
        Me.Controls.Add(Me.BTNGuardarImagen)
        Me.Controls.Add(Me.GBArbol)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMPitagoras"
        Me.GBArbol.ResumeLayout(False)
        Me.GBArbol.PerformLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBImagen.ResumeLayout(False)
        Me.GBImagen.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SFDGuardarPitagoras As SaveFileDialog
    Friend WithEvents GBArbol As GroupBox
    Friend WithEvents TemporizadorPitagoras As Timer
    Friend WithEvents BTNGuardarImagen As Button
    Friend WithEvents LBLValorIteraciones As Label
    Friend WithEvents HSBIteraciones As HScrollBar
    Friend WithEvents LBLIteraciones As Label
    Friend WithEvents CDColor As ColorDialog
    Friend WithEvents GBImagen As GroupBox
    Friend WithEvents LBTamaños As ListBox
    Friend WithEvents PBVistaPrevia As PictureBox
    Friend WithEvents LBLValorTamañoArbol As Label
    Friend WithEvents HSBTamañoArbol As HScrollBar
    Friend WithEvents LBLTamañoArbol As Label
    Friend WithEvents LBLValorTronco As Label
    Friend WithEvents HSBTronco As HScrollBar
    Friend WithEvents LBLTronco As Label
    Friend WithEvents LBLValorAngulo As Label
    Friend WithEvents HSBAngulos As HScrollBar
    Friend WithEvents LBLAngulos As Label
    Friend WithEvents LBLColorInterior As Label
    Friend WithEvents PColorInterior As Panel
    Friend WithEvents LBLColorExterior As Label
    Friend WithEvents PColorExterior As Panel
    Friend WithEvents LBLTamañoImagen As Label
    Friend WithEvents CHKColorExterior As CheckBox
    Friend WithEvents CHKZigZag As CheckBox
    Friend WithEvents CHKPrevisualizarPitagoras As CheckBox
End Class
