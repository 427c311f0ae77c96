<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLGAsistenteImportacion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLGAsistenteImportacion))
        Me.TXTRuta = New System.Windows.Forms.TextBox()
        Me.OFDVersion = New System.Windows.Forms.OpenFileDialog()
        Me.PDatos = New System.Windows.Forms.Panel()
        Me.RBTodo = New System.Windows.Forms.RadioButton()
        Me.RBRecomendado = New System.Windows.Forms.RadioButton()
        Me.LBLVersion = New System.Windows.Forms.Label()
        Me.LVDatosAplicacion = New System.Windows.Forms.ListView()
        Me.CHCarpetas = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHArchivos = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LBLNumeroDeArchivos = New System.Windows.Forms.Label()
        Me.TLPBotones = New System.Windows.Forms.TableLayoutPanel()
        Me.BTNExaminar = New System.Windows.Forms.Button()
        Me.BTNCancelar = New System.Windows.Forms.Button()
        Me.BTNImportar = New System.Windows.Forms.Button()
        Me.PDatos.SuspendLayout()
        Me.TLPBotones.SuspendLayout()
        Me.SuspendLayout()
        '
        'TXTRuta
        '
        resources.ApplyResources(Me.TXTRuta, "TXTRuta")
        Me.TXTRuta.ForeColor = System.Drawing.Color.Gray
        Me.TXTRuta.Name = "TXTRuta"
        Me.TXTRuta.ReadOnly = True
        '
        'OFDVersion
        '
        resources.ApplyResources(Me.OFDVersion, "OFDVersion")
        '
        'PDatos
        '
        Me.PDatos.Controls.Add(Me.RBTodo)
        Me.PDatos.Controls.Add(Me.RBRecomendado)
        Me.PDatos.Controls.Add(Me.LBLVersion)
        Me.PDatos.Controls.Add(Me.LVDatosAplicacion)
        resources.ApplyResources(Me.PDatos, "PDatos")
        Me.PDatos.Name = "PDatos"
        '
        'RBTodo
        '
        resources.ApplyResources(Me.RBTodo, "RBTodo")
        Me.RBTodo.Name = "RBTodo"
        Me.RBTodo.TabStop = True
        Me.RBTodo.UseVisualStyleBackColor = True
        '
        'RBRecomendado
        '
        resources.ApplyResources(Me.RBRecomendado, "RBRecomendado")
        Me.RBRecomendado.Name = "RBRecomendado"
        Me.RBRecomendado.TabStop = True
        Me.RBRecomendado.UseVisualStyleBackColor = True
        '
        'LBLVersion
        '
        resources.ApplyResources(Me.LBLVersion, "LBLVersion")
        Me.LBLVersion.Name = "LBLVersion"
        '
        'LVDatosAplicacion
        '
        Me.LVDatosAplicacion.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHCarpetas, Me.CHArchivos})
        resources.ApplyResources(Me.LVDatosAplicacion, "LVDatosAplicacion")
        Me.LVDatosAplicacion.FullRowSelect = True
        Me.LVDatosAplicacion.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVDatosAplicacion.HideSelection = False
        Me.LVDatosAplicacion.Name = "LVDatosAplicacion"
        Me.LVDatosAplicacion.UseCompatibleStateImageBehavior = False
        Me.LVDatosAplicacion.View = System.Windows.Forms.View.Details
        '
        'CHCarpetas
        '
        resources.ApplyResources(Me.CHCarpetas, "CHCarpetas")
        '
        'CHArchivos
        '
        resources.ApplyResources(Me.CHArchivos, "CHArchivos")
        '
        'LBLNumeroDeArchivos
        '
        resources.ApplyResources(Me.LBLNumeroDeArchivos, "LBLNumeroDeArchivos")
        Me.LBLNumeroDeArchivos.Name = "LBLNumeroDeArchivos"
        '
        'TLPBotones
        '
        resources.ApplyResources(Me.TLPBotones, "TLPBotones")
        Me.TLPBotones.Controls.Add(Me.BTNExaminar, 0, 0)
        Me.TLPBotones.Controls.Add(Me.BTNCancelar, 1, 0)
        Me.TLPBotones.Name = "TLPBotones"
        '
        'BTNExaminar
        '
        resources.ApplyResources(Me.BTNExaminar, "BTNExaminar")
        Me.BTNExaminar.Name = "BTNExaminar"
        Me.BTNExaminar.UseVisualStyleBackColor = True
        '
        'BTNCancelar
        '
        resources.ApplyResources(Me.BTNCancelar, "BTNCancelar")
        Me.BTNCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancelar.Name = "BTNCancelar"
        '
        'BTNImportar
        '
        resources.ApplyResources(Me.BTNImportar, "BTNImportar")
        Me.BTNImportar.Name = "BTNImportar"
        '
        'DLGAsistenteImportacion
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.LBLNumeroDeArchivos)
        Me.Controls.Add(Me.TLPBotones)
        Me.Controls.Add(Me.BTNImportar)
        Me.Controls.Add(Me.PDatos)
        Me.Controls.Add(Me.TXTRuta)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DLGAsistenteImportacion"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.PDatos.ResumeLayout(False)
        Me.PDatos.PerformLayout()
        Me.TLPBotones.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TXTRuta As TextBox
    Friend WithEvents OFDVersion As OpenFileDialog
    Friend WithEvents PDatos As Panel
    Friend WithEvents LBLVersion As Label
    Friend WithEvents LVDatosAplicacion As ListView
    Friend WithEvents CHCarpetas As ColumnHeader
    Friend WithEvents CHArchivos As ColumnHeader
    Friend WithEvents LBLNumeroDeArchivos As Label
    Friend WithEvents TLPBotones As TableLayoutPanel
    Friend WithEvents BTNExaminar As Button
    Friend WithEvents BTNCancelar As Button
    Friend WithEvents BTNImportar As Button
    Friend WithEvents RBRecomendado As RadioButton
    Friend WithEvents RBTodo As RadioButton
End Class
