<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMSuperFormula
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMSuperFormula))
        Me.GBSuperformula = New System.Windows.Forms.GroupBox()
        Me.BTNResetearValores = New System.Windows.Forms.Button()
        Me.CHKInterior = New System.Windows.Forms.CheckBox()
        Me.CHKMostrarLimites = New System.Windows.Forms.CheckBox()
        Me.LBLValorB = New System.Windows.Forms.Label()
        Me.TXTValorB = New System.Windows.Forms.TextBox()
        Me.LBLValorA = New System.Windows.Forms.Label()
        Me.TXTValorA = New System.Windows.Forms.TextBox()
        Me.LBLValorEscalaForma = New System.Windows.Forms.Label()
        Me.LBLEscalaForma = New System.Windows.Forms.Label()
        Me.HSBEscalaForma = New System.Windows.Forms.HScrollBar()
        Me.LBLValorFormaAnular = New System.Windows.Forms.Label()
        Me.LBLFormaAnular = New System.Windows.Forms.Label()
        Me.HSBFormaAnular = New System.Windows.Forms.HScrollBar()
        Me.LBLValorN3 = New System.Windows.Forms.Label()
        Me.TXTValorN3 = New System.Windows.Forms.TextBox()
        Me.LBLValorN2 = New System.Windows.Forms.Label()
        Me.TXTValorN2 = New System.Windows.Forms.TextBox()
        Me.LBLValorN1 = New System.Windows.Forms.Label()
        Me.TXTValorN1 = New System.Windows.Forms.TextBox()
        Me.TXTValorM2 = New System.Windows.Forms.TextBox()
        Me.LBLValorM2 = New System.Windows.Forms.Label()
        Me.TXTValorM1 = New System.Windows.Forms.TextBox()
        Me.LBLValorM1 = New System.Windows.Forms.Label()
        Me.PBVistaPrevia = New System.Windows.Forms.PictureBox()
        Me.TemporizadorParametrosPendientes = New System.Windows.Forms.Timer(Me.components)
        Me.BTNGuardar = New System.Windows.Forms.Button()
        Me.LBLNombre = New System.Windows.Forms.Label()
        Me.TXTNombre = New System.Windows.Forms.TextBox()
        Me.PInfoSuperFormula = New System.Windows.Forms.Panel()
        Me.GBSuperformula.SuspendLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBSuperformula
        '
        Me.GBSuperformula.Controls.Add(Me.BTNResetearValores)
        Me.GBSuperformula.Controls.Add(Me.CHKInterior)
        Me.GBSuperformula.Controls.Add(Me.CHKMostrarLimites)
        Me.GBSuperformula.Controls.Add(Me.LBLValorB)
        Me.GBSuperformula.Controls.Add(Me.TXTValorB)
        Me.GBSuperformula.Controls.Add(Me.LBLValorA)
        Me.GBSuperformula.Controls.Add(Me.TXTValorA)
        Me.GBSuperformula.Controls.Add(Me.LBLValorEscalaForma)
        Me.GBSuperformula.Controls.Add(Me.LBLEscalaForma)
        Me.GBSuperformula.Controls.Add(Me.HSBEscalaForma)
        Me.GBSuperformula.Controls.Add(Me.LBLValorFormaAnular)
        Me.GBSuperformula.Controls.Add(Me.LBLFormaAnular)
        Me.GBSuperformula.Controls.Add(Me.HSBFormaAnular)
        Me.GBSuperformula.Controls.Add(Me.LBLValorN3)
        Me.GBSuperformula.Controls.Add(Me.TXTValorN3)
        Me.GBSuperformula.Controls.Add(Me.LBLValorN2)
        Me.GBSuperformula.Controls.Add(Me.TXTValorN2)
        Me.GBSuperformula.Controls.Add(Me.LBLValorN1)
        Me.GBSuperformula.Controls.Add(Me.TXTValorN1)
        Me.GBSuperformula.Controls.Add(Me.TXTValorM2)
        Me.GBSuperformula.Controls.Add(Me.LBLValorM2)
        Me.GBSuperformula.Controls.Add(Me.TXTValorM1)
        Me.GBSuperformula.Controls.Add(Me.LBLValorM1)
        Me.GBSuperformula.Controls.Add(Me.PBVistaPrevia)
        resources.ApplyResources(Me.GBSuperformula, "GBSuperformula")
        Me.GBSuperformula.Name = "GBSuperformula"
        Me.GBSuperformula.TabStop = False
        '
        'BTNResetearValores
        '
        resources.ApplyResources(Me.BTNResetearValores, "BTNResetearValores")
        Me.BTNResetearValores.Name = "BTNResetearValores"
        Me.BTNResetearValores.UseVisualStyleBackColor = True
        '
        'CHKInterior
        '
        resources.ApplyResources(Me.CHKInterior, "CHKInterior")
        Me.CHKInterior.Name = "CHKInterior"
        Me.CHKInterior.UseVisualStyleBackColor = True
        '
        'CHKMostrarLimites
        '
        resources.ApplyResources(Me.CHKMostrarLimites, "CHKMostrarLimites")
        Me.CHKMostrarLimites.Name = "CHKMostrarLimites"
        Me.CHKMostrarLimites.UseVisualStyleBackColor = True
        '
        'LBLValorB
        '
        resources.ApplyResources(Me.LBLValorB, "LBLValorB")
        Me.LBLValorB.Name = "LBLValorB"
        '
        'TXTValorB
        '
        resources.ApplyResources(Me.TXTValorB, "TXTValorB")
        Me.TXTValorB.Name = "TXTValorB"
        '
        'LBLValorA
        '
        resources.ApplyResources(Me.LBLValorA, "LBLValorA")
        Me.LBLValorA.Name = "LBLValorA"
        '
        'TXTValorA
        '
        resources.ApplyResources(Me.TXTValorA, "TXTValorA")
        Me.TXTValorA.Name = "TXTValorA"
        '
        'LBLValorEscalaForma
        '
        resources.ApplyResources(Me.LBLValorEscalaForma, "LBLValorEscalaForma")
        Me.LBLValorEscalaForma.Name = "LBLValorEscalaForma"
        '
        'LBLEscalaForma
        '
        resources.ApplyResources(Me.LBLEscalaForma, "LBLEscalaForma")
        Me.LBLEscalaForma.Name = "LBLEscalaForma"
        '
        'HSBEscalaForma
        '
        resources.ApplyResources(Me.HSBEscalaForma, "HSBEscalaForma")
        Me.HSBEscalaForma.Maximum = 1000
        Me.HSBEscalaForma.Minimum = 10
        Me.HSBEscalaForma.Name = "HSBEscalaForma"
        Me.HSBEscalaForma.Value = 100
        '
        'LBLValorFormaAnular
        '
        resources.ApplyResources(Me.LBLValorFormaAnular, "LBLValorFormaAnular")
        Me.LBLValorFormaAnular.Name = "LBLValorFormaAnular"
        '
        'LBLFormaAnular
        '
        resources.ApplyResources(Me.LBLFormaAnular, "LBLFormaAnular")
        Me.LBLFormaAnular.Name = "LBLFormaAnular"
        '
        'HSBFormaAnular
        '
        resources.ApplyResources(Me.HSBFormaAnular, "HSBFormaAnular")
        Me.HSBFormaAnular.Maximum = 9999
        Me.HSBFormaAnular.Name = "HSBFormaAnular"
        '
        'LBLValorN3
        '
        resources.ApplyResources(Me.LBLValorN3, "LBLValorN3")
        Me.LBLValorN3.Name = "LBLValorN3"
        '
        'TXTValorN3
        '
        resources.ApplyResources(Me.TXTValorN3, "TXTValorN3")
        Me.TXTValorN3.Name = "TXTValorN3"
        '
        'LBLValorN2
        '
        resources.ApplyResources(Me.LBLValorN2, "LBLValorN2")
        Me.LBLValorN2.Name = "LBLValorN2"
        '
        'TXTValorN2
        '
        resources.ApplyResources(Me.TXTValorN2, "TXTValorN2")
        Me.TXTValorN2.Name = "TXTValorN2"
        '
        'LBLValorN1
        '
        resources.ApplyResources(Me.LBLValorN1, "LBLValorN1")
        Me.LBLValorN1.Name = "LBLValorN1"
        '
        'TXTValorN1
        '
        resources.ApplyResources(Me.TXTValorN1, "TXTValorN1")
        Me.TXTValorN1.Name = "TXTValorN1"
        '
        'TXTValorM2
        '
        resources.ApplyResources(Me.TXTValorM2, "TXTValorM2")
        Me.TXTValorM2.Name = "TXTValorM2"
        '
        'LBLValorM2
        '
        resources.ApplyResources(Me.LBLValorM2, "LBLValorM2")
        Me.LBLValorM2.Name = "LBLValorM2"
        '
        'TXTValorM1
        '
        resources.ApplyResources(Me.TXTValorM1, "TXTValorM1")
        Me.TXTValorM1.Name = "TXTValorM1"
        '
        'LBLValorM1
        '
        resources.ApplyResources(Me.LBLValorM1, "LBLValorM1")
        Me.LBLValorM1.Name = "LBLValorM1"
        '
        'PBVistaPrevia
        '
        Me.PBVistaPrevia.BackColor = System.Drawing.Color.Transparent
        Me.PBVistaPrevia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPrevia.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PBVistaPrevia, "PBVistaPrevia")
        Me.PBVistaPrevia.Name = "PBVistaPrevia"
        Me.PBVistaPrevia.TabStop = False
        '
        'TemporizadorParametrosPendientes
        '
        Me.TemporizadorParametrosPendientes.Interval = 3000
        '
        'BTNGuardar
        '
        resources.ApplyResources(Me.BTNGuardar, "BTNGuardar")
        Me.BTNGuardar.Name = "BTNGuardar"
        Me.BTNGuardar.UseVisualStyleBackColor = True
        '
        'LBLNombre
        '
        resources.ApplyResources(Me.LBLNombre, "LBLNombre")
        Me.LBLNombre.Name = "LBLNombre"
        '
        'TXTNombre
        '
        resources.ApplyResources(Me.TXTNombre, "TXTNombre")
        Me.TXTNombre.Name = "TXTNombre"
        '
        'PInfoSuperFormula
        '
        resources.ApplyResources(Me.PInfoSuperFormula, "PInfoSuperFormula")
        Me.PInfoSuperFormula.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfoSuperFormula.Name = "PInfoSuperFormula"
        '
        'FRMSuperFormula
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.PInfoSuperFormula)
        Me.Controls.Add(Me.LBLNombre)
        Me.Controls.Add(Me.TXTNombre)
        Me.Controls.Add(Me.BTNGuardar)
        Me.Controls.Add(Me.GBSuperformula)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMSuperFormula"
        Me.GBSuperformula.ResumeLayout(False)
        Me.GBSuperformula.PerformLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GBSuperformula As System.Windows.Forms.GroupBox
    Friend WithEvents PBVistaPrevia As System.Windows.Forms.PictureBox
    Friend WithEvents LBLValorN3 As System.Windows.Forms.Label
    Friend WithEvents TXTValorN3 As System.Windows.Forms.TextBox
    Friend WithEvents LBLValorN2 As System.Windows.Forms.Label
    Friend WithEvents TXTValorN2 As System.Windows.Forms.TextBox
    Friend WithEvents LBLValorN1 As System.Windows.Forms.Label
    Friend WithEvents TXTValorN1 As System.Windows.Forms.TextBox
    Friend WithEvents TXTValorM1 As System.Windows.Forms.TextBox
    Friend WithEvents LBLValorM1 As System.Windows.Forms.Label
    Friend WithEvents TXTValorM2 As System.Windows.Forms.TextBox
    Friend WithEvents LBLValorM2 As System.Windows.Forms.Label
    Friend WithEvents LBLValorEscalaForma As System.Windows.Forms.Label
    Friend WithEvents LBLEscalaForma As System.Windows.Forms.Label
    Friend WithEvents HSBEscalaForma As System.Windows.Forms.HScrollBar
    Friend WithEvents TemporizadorParametrosPendientes As System.Windows.Forms.Timer
    Friend WithEvents BTNGuardar As System.Windows.Forms.Button
    Friend WithEvents LBLValorB As System.Windows.Forms.Label
    Friend WithEvents TXTValorB As System.Windows.Forms.TextBox
    Friend WithEvents LBLValorA As System.Windows.Forms.Label
    Friend WithEvents TXTValorA As System.Windows.Forms.TextBox
    Friend WithEvents CHKMostrarLimites As System.Windows.Forms.CheckBox
    Friend WithEvents LBLNombre As System.Windows.Forms.Label
    Friend WithEvents TXTNombre As System.Windows.Forms.TextBox
    Friend WithEvents LBLValorFormaAnular As System.Windows.Forms.Label
    Friend WithEvents LBLFormaAnular As System.Windows.Forms.Label
    Friend WithEvents HSBFormaAnular As System.Windows.Forms.HScrollBar
    Friend WithEvents CHKInterior As System.Windows.Forms.CheckBox
    Friend WithEvents PInfoSuperFormula As System.Windows.Forms.Panel
    Friend WithEvents BTNResetearValores As System.Windows.Forms.Button
End Class
