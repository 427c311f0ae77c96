<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMAutomataCelular
    Inherits System.Windows.Forms.Form

    'Descartar invalidaciones de formularios realizadas para limpiar archivos
    'Esta RUTINA debe incluirse para el Diseñador de Windows Form.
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

    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMAutomataCelular))
        Me.PBCuadricula = New System.Windows.Forms.PictureBox()
        Me.TemporizadorDibujo = New System.Windows.Forms.Timer(Me.components)
        Me.SFDGuardarAutomata = New System.Windows.Forms.SaveFileDialog()
        Me.CDColor = New System.Windows.Forms.ColorDialog()
        CType(Me.PBCuadricula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBCuadricula
        '
        resources.ApplyResources(Me.PBCuadricula, "PBCuadricula")
        Me.PBCuadricula.Name = "PBCuadricula"
        Me.PBCuadricula.TabStop = False
        '
        'TemporizadorDibujo
        '
        '
        'SFDGuardarAutomata
        '
        resources.ApplyResources(Me.SFDGuardarAutomata, "SFDGuardarAutomata")
        '
        'CDColor
        '
        Me.CDColor.AnyColor = True
        Me.CDColor.FullOpen = True
        Me.CDColor.SolidColorOnly = True
        '
        'FRMAutomataCelular
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.PBCuadricula)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FRMAutomataCelular"
        Me.TopMost = True
        CType(Me.PBCuadricula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PBCuadricula As PictureBox
    Friend WithEvents TemporizadorDibujo As Timer
    Friend WithEvents SFDGuardarAutomata As SaveFileDialog
    Friend WithEvents CDColor As ColorDialog
End Class
