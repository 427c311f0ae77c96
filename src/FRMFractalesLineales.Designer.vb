<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMFractalesLineales
    Inherits System.Windows.Forms.Form

    ' Form reemplaza a Dispose para limpiar la lista de componentes.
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

    ' NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    ' Se puede modificar usando el Diseñador de Windows Forms.  
    ' No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMFractalesLineales))
        Me.PBLineal = New System.Windows.Forms.PictureBox()
        Me.TemporizadorDibujo = New System.Windows.Forms.Timer(Me.components)
        Me.CDColor = New System.Windows.Forms.ColorDialog()
        Me.SFDGuardarLineal = New System.Windows.Forms.SaveFileDialog()
        CType(Me.PBLineal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBLineal
        '
        resources.ApplyResources(Me.PBLineal, "PBLineal")
        Me.PBLineal.Name = "PBLineal"
        Me.PBLineal.TabStop = False
        '
        'TemporizadorDibujo
        '
        '
        'CDColor
        '
        Me.CDColor.AnyColor = True
        Me.CDColor.FullOpen = True
        Me.CDColor.SolidColorOnly = True
        '
        'SFDGuardarLineal
        '
        resources.ApplyResources(Me.SFDGuardarLineal, "SFDGuardarLineal")
        '
        'FRMFractalesLineales
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.PBLineal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FRMFractalesLineales"
        Me.TopMost = True
        CType(Me.PBLineal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PBLineal As PictureBox
    Friend WithEvents TemporizadorDibujo As Timer
    Friend WithEvents CDColor As ColorDialog
    Friend WithEvents SFDGuardarLineal As SaveFileDialog
End Class
