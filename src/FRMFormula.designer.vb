<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMFormula
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMFormula))
        Me.LBLVariables = New System.Windows.Forms.Label()
        Me.LBLCondicionesEscape = New System.Windows.Forms.Label()
        Me.LBLOperacionesPrevias = New System.Windows.Forms.Label()
        Me.LBLOperacionesBucle = New System.Windows.Forms.Label()
        Me.LBLOperacionesPosteriores = New System.Windows.Forms.Label()
        Me.CBUso = New System.Windows.Forms.ComboBox()
        Me.CBTipoVariable = New System.Windows.Forms.ComboBox()
        Me.TXTNombreVariable = New System.Windows.Forms.TextBox()
        Me.BTNAñadirVariable = New System.Windows.Forms.Button()
        Me.CBTipoCondicion = New System.Windows.Forms.ComboBox()
        Me.CBVariable = New System.Windows.Forms.ComboBox()
        Me.BTNAñadirCondicion = New System.Windows.Forms.Button()
        Me.TXTDescripcion = New System.Windows.Forms.TextBox()
        Me.TXTOperacionesPrevias = New System.Windows.Forms.TextBox()
        Me.TXTOperacionesBucle = New System.Windows.Forms.TextBox()
        Me.TXTOperacionesPosteriores = New System.Windows.Forms.TextBox()
        Me.LVVariables = New System.Windows.Forms.ListView()
        Me.CHNombre = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHUso = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHTipoVariable = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHValorVariable = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LVCondiciones = New System.Windows.Forms.ListView()
        Me.CHVariable = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHTipoCondicion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHValorEscape = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHDescripcion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TXTNombreFormula = New System.Windows.Forms.TextBox()
        Me.LBLNombreFormula = New System.Windows.Forms.Label()
        Me.BTNGuardar = New System.Windows.Forms.Button()
        Me.LBLI = New System.Windows.Forms.Label()
        Me.TXTValorI = New System.Windows.Forms.TextBox()
        Me.TXTValorR = New System.Windows.Forms.TextBox()
        Me.CHKVerFormula = New System.Windows.Forms.CheckBox()
        Me.BTNLimpiar = New System.Windows.Forms.Button()
        Me.TXTObservaciones = New System.Windows.Forms.TextBox()
        Me.LBLObservaciones = New System.Windows.Forms.Label()
        Me.BTNEditarVariable = New System.Windows.Forms.Button()
        Me.BTNEliminarVariable = New System.Windows.Forms.Button()
        Me.BTNEditarCondicion = New System.Windows.Forms.Button()
        Me.BTNEliminarCondicion = New System.Windows.Forms.Button()
        Me.TXTValorEscape = New System.Windows.Forms.TextBox()
        Me.PInfoSintaxis = New System.Windows.Forms.Panel()
        Me.LBLClasificacionFormula = New System.Windows.Forms.Label()
        Me.TXTClasificacionFormula = New System.Windows.Forms.TextBox()
        Me.BTNGuardarAplicar = New System.Windows.Forms.Button()
        Me.BTNGuardarAbrir = New System.Windows.Forms.Button()
        Me.PBImagen = New System.Windows.Forms.PictureBox()
        Me.BTNIncluirEjemplo = New System.Windows.Forms.Button()
        Me.TemporizadorExpansion = New System.Windows.Forms.Timer(Me.components)
        Me.TemporizadorClic = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PBImagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LBLVariables
        '
        resources.ApplyResources(Me.LBLVariables, "LBLVariables")
        Me.LBLVariables.Name = "LBLVariables"
        '
        'LBLCondicionesEscape
        '
        resources.ApplyResources(Me.LBLCondicionesEscape, "LBLCondicionesEscape")
        Me.LBLCondicionesEscape.Name = "LBLCondicionesEscape"
        '
        'LBLOperacionesPrevias
        '
        resources.ApplyResources(Me.LBLOperacionesPrevias, "LBLOperacionesPrevias")
        Me.LBLOperacionesPrevias.Name = "LBLOperacionesPrevias"
        '
        'LBLOperacionesBucle
        '
        resources.ApplyResources(Me.LBLOperacionesBucle, "LBLOperacionesBucle")
        Me.LBLOperacionesBucle.Name = "LBLOperacionesBucle"
        '
        'LBLOperacionesPosteriores
        '
        resources.ApplyResources(Me.LBLOperacionesPosteriores, "LBLOperacionesPosteriores")
        Me.LBLOperacionesPosteriores.Name = "LBLOperacionesPosteriores"
        '
        'CBUso
        '
        resources.ApplyResources(Me.CBUso, "CBUso")
        Me.CBUso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBUso.FormattingEnabled = True
        Me.CBUso.Items.AddRange(New Object() {resources.GetString("CBUso.Items"), resources.GetString("CBUso.Items1"), resources.GetString("CBUso.Items2")})
        Me.CBUso.Name = "CBUso"
        '
        'CBTipoVariable
        '
        resources.ApplyResources(Me.CBTipoVariable, "CBTipoVariable")
        Me.CBTipoVariable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoVariable.FormattingEnabled = True
        Me.CBTipoVariable.Items.AddRange(New Object() {resources.GetString("CBTipoVariable.Items"), resources.GetString("CBTipoVariable.Items1")})
        Me.CBTipoVariable.Name = "CBTipoVariable"
        '
        'TXTNombreVariable
        '
        resources.ApplyResources(Me.TXTNombreVariable, "TXTNombreVariable")
        Me.TXTNombreVariable.Name = "TXTNombreVariable"
        '
        'BTNAñadirVariable
        '
        resources.ApplyResources(Me.BTNAñadirVariable, "BTNAñadirVariable")
        Me.BTNAñadirVariable.Name = "BTNAñadirVariable"
        Me.BTNAñadirVariable.UseVisualStyleBackColor = True
        '
        'CBTipoCondicion
        '
        resources.ApplyResources(Me.CBTipoCondicion, "CBTipoCondicion")
        Me.CBTipoCondicion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoCondicion.FormattingEnabled = True
        Me.CBTipoCondicion.Items.AddRange(New Object() {resources.GetString("CBTipoCondicion.Items"), resources.GetString("CBTipoCondicion.Items1")})
        Me.CBTipoCondicion.Name = "CBTipoCondicion"
        '
        'CBVariable
        '
        resources.ApplyResources(Me.CBVariable, "CBVariable")
        Me.CBVariable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBVariable.FormattingEnabled = True
        Me.CBVariable.Name = "CBVariable"
        '
        'BTNAñadirCondicion
        '
        resources.ApplyResources(Me.BTNAñadirCondicion, "BTNAñadirCondicion")
        Me.BTNAñadirCondicion.Name = "BTNAñadirCondicion"
        Me.BTNAñadirCondicion.UseVisualStyleBackColor = True
        '
        'TXTDescripcion
        '
        resources.ApplyResources(Me.TXTDescripcion, "TXTDescripcion")
        Me.TXTDescripcion.Name = "TXTDescripcion"
        Me.TXTDescripcion.ReadOnly = True
        '
        'TXTOperacionesPrevias
        '
        resources.ApplyResources(Me.TXTOperacionesPrevias, "TXTOperacionesPrevias")
        Me.TXTOperacionesPrevias.Name = "TXTOperacionesPrevias"
        '
        'TXTOperacionesBucle
        '
        resources.ApplyResources(Me.TXTOperacionesBucle, "TXTOperacionesBucle")
        Me.TXTOperacionesBucle.Name = "TXTOperacionesBucle"
        '
        'TXTOperacionesPosteriores
        '
        resources.ApplyResources(Me.TXTOperacionesPosteriores, "TXTOperacionesPosteriores")
        Me.TXTOperacionesPosteriores.Name = "TXTOperacionesPosteriores"
        '
        'LVVariables
        '
        resources.ApplyResources(Me.LVVariables, "LVVariables")
        Me.LVVariables.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHNombre, Me.CHUso, Me.CHTipoVariable, Me.CHValorVariable})
        Me.LVVariables.FullRowSelect = True
        Me.LVVariables.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVVariables.HideSelection = False
        Me.LVVariables.Name = "LVVariables"
        Me.LVVariables.UseCompatibleStateImageBehavior = False
        Me.LVVariables.View = System.Windows.Forms.View.Details
        '
        'CHNombre
        '
        resources.ApplyResources(Me.CHNombre, "CHNombre")
        '
        'CHUso
        '
        resources.ApplyResources(Me.CHUso, "CHUso")
        '
        'CHTipoVariable
        '
        resources.ApplyResources(Me.CHTipoVariable, "CHTipoVariable")
        '
        'CHValorVariable
        '
        resources.ApplyResources(Me.CHValorVariable, "CHValorVariable")
        '
        'LVCondiciones
        '
        resources.ApplyResources(Me.LVCondiciones, "LVCondiciones")
        Me.LVCondiciones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHVariable, Me.CHTipoCondicion, Me.CHValorEscape, Me.CHDescripcion})
        Me.LVCondiciones.FullRowSelect = True
        Me.LVCondiciones.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVCondiciones.HideSelection = False
        Me.LVCondiciones.Name = "LVCondiciones"
        Me.LVCondiciones.UseCompatibleStateImageBehavior = False
        Me.LVCondiciones.View = System.Windows.Forms.View.Details
        '
        'CHVariable
        '
        resources.ApplyResources(Me.CHVariable, "CHVariable")
        '
        'CHTipoCondicion
        '
        resources.ApplyResources(Me.CHTipoCondicion, "CHTipoCondicion")
        '
        'CHValorEscape
        '
        resources.ApplyResources(Me.CHValorEscape, "CHValorEscape")
        '
        'CHDescripcion
        '
        resources.ApplyResources(Me.CHDescripcion, "CHDescripcion")
        '
        'TXTNombreFormula
        '
        resources.ApplyResources(Me.TXTNombreFormula, "TXTNombreFormula")
        Me.TXTNombreFormula.Name = "TXTNombreFormula"
        '
        'LBLNombreFormula
        '
        resources.ApplyResources(Me.LBLNombreFormula, "LBLNombreFormula")
        Me.LBLNombreFormula.Name = "LBLNombreFormula"
        '
        'BTNGuardar
        '
        resources.ApplyResources(Me.BTNGuardar, "BTNGuardar")
        Me.BTNGuardar.Name = "BTNGuardar"
        Me.BTNGuardar.UseVisualStyleBackColor = True
        '
        'LBLI
        '
        resources.ApplyResources(Me.LBLI, "LBLI")
        Me.LBLI.Name = "LBLI"
        '
        'TXTValorI
        '
        resources.ApplyResources(Me.TXTValorI, "TXTValorI")
        Me.TXTValorI.Name = "TXTValorI"
        '
        'TXTValorR
        '
        resources.ApplyResources(Me.TXTValorR, "TXTValorR")
        Me.TXTValorR.Name = "TXTValorR"
        '
        'CHKVerFormula
        '
        resources.ApplyResources(Me.CHKVerFormula, "CHKVerFormula")
        Me.CHKVerFormula.Checked = True
        Me.CHKVerFormula.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKVerFormula.Name = "CHKVerFormula"
        Me.CHKVerFormula.UseVisualStyleBackColor = True
        '
        'BTNLimpiar
        '
        resources.ApplyResources(Me.BTNLimpiar, "BTNLimpiar")
        Me.BTNLimpiar.Name = "BTNLimpiar"
        Me.BTNLimpiar.UseVisualStyleBackColor = True
        '
        'TXTObservaciones
        '
        resources.ApplyResources(Me.TXTObservaciones, "TXTObservaciones")
        Me.TXTObservaciones.Name = "TXTObservaciones"
        '
        'LBLObservaciones
        '
        resources.ApplyResources(Me.LBLObservaciones, "LBLObservaciones")
        Me.LBLObservaciones.Name = "LBLObservaciones"
        '
        'BTNEditarVariable
        '
        resources.ApplyResources(Me.BTNEditarVariable, "BTNEditarVariable")
        Me.BTNEditarVariable.Name = "BTNEditarVariable"
        Me.BTNEditarVariable.UseVisualStyleBackColor = True
        '
        'BTNEliminarVariable
        '
        resources.ApplyResources(Me.BTNEliminarVariable, "BTNEliminarVariable")
        Me.BTNEliminarVariable.Name = "BTNEliminarVariable"
        Me.BTNEliminarVariable.UseVisualStyleBackColor = True
        '
        'BTNEditarCondicion
        '
        resources.ApplyResources(Me.BTNEditarCondicion, "BTNEditarCondicion")
        Me.BTNEditarCondicion.Name = "BTNEditarCondicion"
        Me.BTNEditarCondicion.UseVisualStyleBackColor = True
        '
        'BTNEliminarCondicion
        '
        resources.ApplyResources(Me.BTNEliminarCondicion, "BTNEliminarCondicion")
        Me.BTNEliminarCondicion.Name = "BTNEliminarCondicion"
        Me.BTNEliminarCondicion.UseVisualStyleBackColor = True
        '
        'TXTValorEscape
        '
        resources.ApplyResources(Me.TXTValorEscape, "TXTValorEscape")
        Me.TXTValorEscape.Name = "TXTValorEscape"
        '
        'PInfoSintaxis
        '
        resources.ApplyResources(Me.PInfoSintaxis, "PInfoSintaxis")
        Me.PInfoSintaxis.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfoSintaxis.Name = "PInfoSintaxis"
        '
        'LBLClasificacionFormula
        '
        resources.ApplyResources(Me.LBLClasificacionFormula, "LBLClasificacionFormula")
        Me.LBLClasificacionFormula.Name = "LBLClasificacionFormula"
        '
        'TXTClasificacionFormula
        '
        resources.ApplyResources(Me.TXTClasificacionFormula, "TXTClasificacionFormula")
        Me.TXTClasificacionFormula.Name = "TXTClasificacionFormula"
        '
        'BTNGuardarAplicar
        '
        resources.ApplyResources(Me.BTNGuardarAplicar, "BTNGuardarAplicar")
        Me.BTNGuardarAplicar.Name = "BTNGuardarAplicar"
        Me.BTNGuardarAplicar.UseVisualStyleBackColor = True
        '
        'BTNGuardarAbrir
        '
        resources.ApplyResources(Me.BTNGuardarAbrir, "BTNGuardarAbrir")
        Me.BTNGuardarAbrir.Name = "BTNGuardarAbrir"
        Me.BTNGuardarAbrir.UseVisualStyleBackColor = True
        '
        'PBImagen
        '
        resources.ApplyResources(Me.PBImagen, "PBImagen")
        Me.PBImagen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBImagen.Name = "PBImagen"
        Me.PBImagen.TabStop = False
        '
        'BTNIncluirEjemplo
        '
        resources.ApplyResources(Me.BTNIncluirEjemplo, "BTNIncluirEjemplo")
        Me.BTNIncluirEjemplo.Name = "BTNIncluirEjemplo"
        Me.BTNIncluirEjemplo.UseVisualStyleBackColor = True
        '
        'TemporizadorExpansion
        '
        Me.TemporizadorExpansion.Interval = 500
        '
        'TemporizadorClic
        '
        Me.TemporizadorClic.Interval = 500
        '
        'FRMFormula
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.BTNIncluirEjemplo)
        Me.Controls.Add(Me.PBImagen)
        Me.Controls.Add(Me.BTNGuardarAbrir)
        Me.Controls.Add(Me.BTNGuardarAplicar)
        Me.Controls.Add(Me.TXTObservaciones)
        Me.Controls.Add(Me.LBLClasificacionFormula)
        Me.Controls.Add(Me.TXTClasificacionFormula)
        Me.Controls.Add(Me.PInfoSintaxis)
        Me.Controls.Add(Me.TXTValorEscape)
        Me.Controls.Add(Me.BTNEliminarCondicion)
        Me.Controls.Add(Me.BTNEditarCondicion)
        Me.Controls.Add(Me.BTNEliminarVariable)
        Me.Controls.Add(Me.BTNEditarVariable)
        Me.Controls.Add(Me.LBLObservaciones)
        Me.Controls.Add(Me.BTNLimpiar)
        Me.Controls.Add(Me.CHKVerFormula)
        Me.Controls.Add(Me.BTNGuardar)
        Me.Controls.Add(Me.LBLNombreFormula)
        Me.Controls.Add(Me.TXTNombreFormula)
        Me.Controls.Add(Me.LVCondiciones)
        Me.Controls.Add(Me.LVVariables)
        Me.Controls.Add(Me.TXTOperacionesPosteriores)
        Me.Controls.Add(Me.TXTOperacionesBucle)
        Me.Controls.Add(Me.TXTOperacionesPrevias)
        Me.Controls.Add(Me.TXTDescripcion)
        Me.Controls.Add(Me.BTNAñadirCondicion)
        Me.Controls.Add(Me.CBVariable)
        Me.Controls.Add(Me.CBTipoCondicion)
        Me.Controls.Add(Me.BTNAñadirVariable)
        Me.Controls.Add(Me.LBLI)
        Me.Controls.Add(Me.TXTValorI)
        Me.Controls.Add(Me.TXTValorR)
        Me.Controls.Add(Me.CBTipoVariable)
        Me.Controls.Add(Me.CBUso)
        Me.Controls.Add(Me.TXTNombreVariable)
        Me.Controls.Add(Me.LBLOperacionesPosteriores)
        Me.Controls.Add(Me.LBLOperacionesBucle)
        Me.Controls.Add(Me.LBLOperacionesPrevias)
        Me.Controls.Add(Me.LBLCondicionesEscape)
        Me.Controls.Add(Me.LBLVariables)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMFormula"
        CType(Me.PBImagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LBLVariables As Label
    Friend WithEvents LBLCondicionesEscape As Label
    Friend WithEvents LBLOperacionesPrevias As Label
    Friend WithEvents LBLOperacionesBucle As Label
    Friend WithEvents LBLOperacionesPosteriores As Label
    Friend WithEvents CBUso As ComboBox
    Friend WithEvents CBTipoVariable As ComboBox
    Friend WithEvents TXTNombreVariable As TextBox
    Friend WithEvents BTNAñadirVariable As Button
    Friend WithEvents CBTipoCondicion As ComboBox
    Friend WithEvents CBVariable As ComboBox
    Friend WithEvents BTNAñadirCondicion As Button
    Friend WithEvents TXTDescripcion As TextBox
    Friend WithEvents TXTOperacionesPrevias As TextBox
    Friend WithEvents TXTOperacionesBucle As TextBox
    Friend WithEvents TXTOperacionesPosteriores As TextBox
    Friend WithEvents LVVariables As ListView
    Friend WithEvents CHNombre As ColumnHeader
    Friend WithEvents CHUso As ColumnHeader
    Friend WithEvents CHTipoVariable As ColumnHeader
    Friend WithEvents CHValorVariable As ColumnHeader
    Friend WithEvents LVCondiciones As ListView
    Friend WithEvents CHVariable As ColumnHeader
    Friend WithEvents CHTipoCondicion As ColumnHeader
    Friend WithEvents CHDescripcion As ColumnHeader
    Friend WithEvents TXTNombreFormula As TextBox
    Friend WithEvents LBLNombreFormula As Label
    Friend WithEvents BTNGuardar As Button
    Friend WithEvents LBLI As Label
    Friend WithEvents TXTValorI As TextBox
    Friend WithEvents TXTValorR As TextBox
    Friend WithEvents CHKVerFormula As CheckBox
    Friend WithEvents BTNLimpiar As Button
    Friend WithEvents TXTObservaciones As TextBox
    Friend WithEvents LBLObservaciones As Label
    Friend WithEvents BTNEditarVariable As Button
    Friend WithEvents BTNEliminarVariable As Button
    Friend WithEvents BTNEditarCondicion As Button
    Friend WithEvents BTNEliminarCondicion As Button
    Friend WithEvents CHValorEscape As ColumnHeader
    Friend WithEvents TXTValorEscape As TextBox
    Friend WithEvents PInfoSintaxis As Panel
    Friend WithEvents LBLClasificacionFormula As Label
    Friend WithEvents TXTClasificacionFormula As TextBox
    Friend WithEvents BTNGuardarAplicar As Button
    Friend WithEvents BTNGuardarAbrir As Button
    Friend WithEvents PBImagen As PictureBox
    Friend WithEvents BTNIncluirEjemplo As Button
    Friend WithEvents TemporizadorExpansion As Timer
    Friend WithEvents TemporizadorClic As Timer
End Class
