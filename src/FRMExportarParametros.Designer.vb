<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMExportarParametros
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMExportarParametros))
        Me.GBExportar = New System.Windows.Forms.GroupBox()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.RBSencillo = New System.Windows.Forms.RadioButton()
        Me.RBCompleto = New System.Windows.Forms.RadioButton()
        Me.BTNExportar = New System.Windows.Forms.Button()
        Me.TXTDatos = New System.Windows.Forms.TextBox()
        Me.PBVistaPrevia = New System.Windows.Forms.PictureBox()
        Me.SFDExportarParametros = New System.Windows.Forms.SaveFileDialog()
        Me.GBExportar.SuspendLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBExportar
        '
        Me.GBExportar.Controls.Add(Me.PInfo)
        Me.GBExportar.Controls.Add(Me.RBSencillo)
        Me.GBExportar.Controls.Add(Me.RBCompleto)
        Me.GBExportar.Controls.Add(Me.BTNExportar)
        Me.GBExportar.Controls.Add(Me.TXTDatos)
        Me.GBExportar.Controls.Add(Me.PBVistaPrevia)
        resources.ApplyResources(Me.GBExportar, "GBExportar")
        Me.GBExportar.Name = "GBExportar"
        Me.GBExportar.TabStop = False
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'RBSencillo
        '
        resources.ApplyResources(Me.RBSencillo, "RBSencillo")
        Me.RBSencillo.Name = "RBSencillo"
        Me.RBSencillo.UseVisualStyleBackColor = True
        '
        'RBCompleto
        '
        resources.ApplyResources(Me.RBCompleto, "RBCompleto")
        Me.RBCompleto.Checked = True
        Me.RBCompleto.Name = "RBCompleto"
        Me.RBCompleto.TabStop = True
        Me.RBCompleto.UseVisualStyleBackColor = True
        '
        'BTNExportar
        '
        resources.ApplyResources(Me.BTNExportar, "BTNExportar")
        Me.BTNExportar.Name = "BTNExportar"
        Me.BTNExportar.UseVisualStyleBackColor = True
        '
        'TXTDatos
        '
        Me.TXTDatos.ForeColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.TXTDatos, "TXTDatos")
        Me.TXTDatos.Name = "TXTDatos"
        Me.TXTDatos.ReadOnly = True
        '
        'PBVistaPrevia
        '
        Me.PBVistaPrevia.BackColor = System.Drawing.Color.Black
        Me.PBVistaPrevia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PBVistaPrevia, "PBVistaPrevia")
        Me.PBVistaPrevia.Name = "PBVistaPrevia"
        Me.PBVistaPrevia.TabStop = False
        '
        'SFDExportarParametros
        '
        resources.ApplyResources(Me.SFDExportarParametros, "SFDExportarParametros")
        '
        'FRMExportarParametros
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GBExportar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMExportarParametros"
        Me.ShowInTaskbar = False
        Me.GBExportar.ResumeLayout(False)
        Me.GBExportar.PerformLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBExportar As GroupBox
    Friend WithEvents PBVistaPrevia As PictureBox
    Friend WithEvents BTNExportar As Button
    Friend WithEvents TXTDatos As TextBox
    Friend WithEvents SFDExportarParametros As SaveFileDialog
    Friend WithEvents RBSencillo As RadioButton
    Friend WithEvents RBCompleto As RadioButton
    Friend WithEvents PInfo As Panel
End Class
