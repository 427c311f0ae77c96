<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMImportarParametros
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMImportarParametros))
        Me.GBDatos = New System.Windows.Forms.GroupBox()
        Me.BTNLimpiar = New System.Windows.Forms.Button()
        Me.BTNImportar = New System.Windows.Forms.Button()
        Me.TXTDatos = New System.Windows.Forms.TextBox()
        Me.OFDImportarParametros = New System.Windows.Forms.OpenFileDialog()
        Me.GBDatos.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBDatos
        '
        resources.ApplyResources(Me.GBDatos, "GBDatos")
        Me.GBDatos.Controls.Add(Me.BTNLimpiar)
        Me.GBDatos.Controls.Add(Me.BTNImportar)
        Me.GBDatos.Controls.Add(Me.TXTDatos)
        Me.GBDatos.Name = "GBDatos"
        Me.GBDatos.TabStop = False
        '
        'BTNLimpiar
        '
        resources.ApplyResources(Me.BTNLimpiar, "BTNLimpiar")
        Me.BTNLimpiar.Name = "BTNLimpiar"
        Me.BTNLimpiar.UseVisualStyleBackColor = True
        '
        'BTNImportar
        '
        resources.ApplyResources(Me.BTNImportar, "BTNImportar")
        Me.BTNImportar.Name = "BTNImportar"
        Me.BTNImportar.UseVisualStyleBackColor = True
        '
        'TXTDatos
        '
        resources.ApplyResources(Me.TXTDatos, "TXTDatos")
        Me.TXTDatos.Name = "TXTDatos"
        '
        'OFDImportarParametros
        '
        resources.ApplyResources(Me.OFDImportarParametros, "OFDImportarParametros")
        '
        'FRMImportarParametros
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GBDatos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMImportarParametros"
        Me.ShowInTaskbar = False
        Me.GBDatos.ResumeLayout(False)
        Me.GBDatos.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBDatos As System.Windows.Forms.GroupBox
    Friend WithEvents BTNImportar As System.Windows.Forms.Button
    Friend WithEvents TXTDatos As System.Windows.Forms.TextBox
    Friend WithEvents BTNLimpiar As System.Windows.Forms.Button
    Friend WithEvents OFDImportarParametros As System.Windows.Forms.OpenFileDialog
End Class
