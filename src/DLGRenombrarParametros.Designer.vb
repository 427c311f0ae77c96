<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLGRenombrarParametros
    Inherits System.Windows.Forms.Form

    'Form sobrescribe a Dispose para limpiar la lista de componentes.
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(DLGRenombrarParametros))
        Me.GBRenombrar = New System.Windows.Forms.GroupBox()
        Me.PImagen = New System.Windows.Forms.Panel()
        Me.BTNCancelarTodo = New System.Windows.Forms.Button()
        Me.BTNCancelar = New System.Windows.Forms.Button()
        Me.LBLComentario = New System.Windows.Forms.Label()
        Me.TXTComentarioParametros = New System.Windows.Forms.TextBox()
        Me.BTNRenombrar = New System.Windows.Forms.Button()
        Me.LBLNombre = New System.Windows.Forms.Label()
        Me.TXTNombreParametros = New System.Windows.Forms.TextBox()
        Me.GBRenombrar.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBRenombrar
        '
        Me.GBRenombrar.Controls.Add(Me.PImagen)
        Me.GBRenombrar.Controls.Add(Me.BTNCancelarTodo)
        Me.GBRenombrar.Controls.Add(Me.BTNCancelar)
        Me.GBRenombrar.Controls.Add(Me.LBLComentario)
        Me.GBRenombrar.Controls.Add(Me.TXTComentarioParametros)
        Me.GBRenombrar.Controls.Add(Me.BTNRenombrar)
        Me.GBRenombrar.Controls.Add(Me.LBLNombre)
        Me.GBRenombrar.Controls.Add(Me.TXTNombreParametros)
        resources.ApplyResources(Me.GBRenombrar, "GBRenombrar")
        Me.GBRenombrar.Name = "GBRenombrar"
        Me.GBRenombrar.TabStop = False
        '
        'PImagen
        '
        resources.ApplyResources(Me.PImagen, "PImagen")
        Me.PImagen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PImagen.Name = "PImagen"
        '
        'BTNCancelarTodo
        '
        resources.ApplyResources(Me.BTNCancelarTodo, "BTNCancelarTodo")
        Me.BTNCancelarTodo.Name = "BTNCancelarTodo"
        '
        'BTNCancelar
        '
        resources.ApplyResources(Me.BTNCancelar, "BTNCancelar")
        Me.BTNCancelar.Name = "BTNCancelar"
        '
        'LBLComentario
        '
        resources.ApplyResources(Me.LBLComentario, "LBLComentario")
        Me.LBLComentario.Name = "LBLComentario"
        '
        'TXTComentarioParametros
        '
        resources.ApplyResources(Me.TXTComentarioParametros, "TXTComentarioParametros")
        Me.TXTComentarioParametros.Name = "TXTComentarioParametros"
        '
        'BTNRenombrar
        '
        resources.ApplyResources(Me.BTNRenombrar, "BTNRenombrar")
        Me.BTNRenombrar.Name = "BTNRenombrar"
        '
        'LBLNombre
        '
        resources.ApplyResources(Me.LBLNombre, "LBLNombre")
        Me.LBLNombre.Name = "LBLNombre"
        '
        'TXTNombreParametros
        '
        resources.ApplyResources(Me.TXTNombreParametros, "TXTNombreParametros")
        Me.TXTNombreParametros.Name = "TXTNombreParametros"
        '
        'DLGRenombrarParametros
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GBRenombrar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DLGRenombrarParametros"
        Me.ShowInTaskbar = False
        Me.GBRenombrar.ResumeLayout(False)
        Me.GBRenombrar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBRenombrar As System.Windows.Forms.GroupBox
    Friend WithEvents BTNRenombrar As System.Windows.Forms.Button
    Friend WithEvents LBLNombre As System.Windows.Forms.Label
    Friend WithEvents TXTNombreParametros As System.Windows.Forms.TextBox
    Friend WithEvents LBLComentario As System.Windows.Forms.Label
    Friend WithEvents TXTComentarioParametros As System.Windows.Forms.TextBox
    Friend WithEvents BTNCancelar As System.Windows.Forms.Button
    Friend WithEvents BTNCancelarTodo As System.Windows.Forms.Button
    Friend WithEvents PImagen As System.Windows.Forms.Panel
End Class
