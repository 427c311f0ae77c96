<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMLaberintos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMLaberintos))
        Me.PBLaberinto = New System.Windows.Forms.PictureBox()
        Me.SFDGuardarLaberinto = New System.Windows.Forms.SaveFileDialog()
        CType(Me.PBLaberinto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBLaberinto
        '
        resources.ApplyResources(Me.PBLaberinto, "PBLaberinto")
        Me.PBLaberinto.Name = "PBLaberinto"
        Me.PBLaberinto.TabStop = False
        '
        'SFDGuardarLaberinto
        '
        resources.ApplyResources(Me.SFDGuardarLaberinto, "SFDGuardarLaberinto")
        '
        'FRMLaberintos
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PBLaberinto)
        Me.Name = "FRMLaberintos"
        CType(Me.PBLaberinto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PBLaberinto As PictureBox
    Friend WithEvents SFDGuardarLaberinto As SaveFileDialog
End Class
