<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMOpciones
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMOpciones))
        Me.GBOpcionesSinCalculo = New System.Windows.Forms.GroupBox()
        Me.CHKMostrarGuiasAureasL = New System.Windows.Forms.CheckBox()
        Me.LBLSeccionMostrarGuias = New System.Windows.Forms.Label()
        Me.CHKParalelo = New System.Windows.Forms.CheckBox()
        Me.CHKMostrarGuiasCirculoMaximo = New System.Windows.Forms.CheckBox()
        Me.CHKMostrarGuiasCirculoTercio = New System.Windows.Forms.CheckBox()
        Me.CHKMostrarGuiasTercios = New System.Windows.Forms.CheckBox()
        Me.CHKMostrarGuiasMedios = New System.Windows.Forms.CheckBox()
        Me.CHKSinBarreras = New System.Windows.Forms.CheckBox()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.CHKDesplazamiento = New System.Windows.Forms.CheckBox()
        Me.CHKRefresco = New System.Windows.Forms.CheckBox()
        Me.CHKGuardar = New System.Windows.Forms.CheckBox()
        Me.CHKMostrarGuiasAureasR = New System.Windows.Forms.CheckBox()
        Me.GBOpcionesConCalculo = New System.Windows.Forms.GroupBox()
        Me.CBRejillas = New System.Windows.Forms.ComboBox()
        Me.CHKAntiAlias = New System.Windows.Forms.CheckBox()
        Me.GBOpcionesSinCalculo.SuspendLayout()
        Me.GBOpcionesConCalculo.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBOpcionesSinCalculo
        '
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKMostrarGuiasAureasL)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.LBLSeccionMostrarGuias)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKParalelo)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKMostrarGuiasCirculoMaximo)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKMostrarGuiasCirculoTercio)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKMostrarGuiasTercios)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKMostrarGuiasMedios)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKSinBarreras)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.PInfo)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKDesplazamiento)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKRefresco)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKGuardar)
        Me.GBOpcionesSinCalculo.Controls.Add(Me.CHKMostrarGuiasAureasR)
        resources.ApplyResources(Me.GBOpcionesSinCalculo, "GBOpcionesSinCalculo")
        Me.GBOpcionesSinCalculo.Name = "GBOpcionesSinCalculo"
        Me.GBOpcionesSinCalculo.TabStop = False
        '
        'CHKMostrarGuiasAureasL
        '
        resources.ApplyResources(Me.CHKMostrarGuiasAureasL, "CHKMostrarGuiasAureasL")
        Me.CHKMostrarGuiasAureasL.Name = "CHKMostrarGuiasAureasL"
        Me.CHKMostrarGuiasAureasL.UseVisualStyleBackColor = True
        '
        'LBLSeccionMostrarGuias
        '
        resources.ApplyResources(Me.LBLSeccionMostrarGuias, "LBLSeccionMostrarGuias")
        Me.LBLSeccionMostrarGuias.Name = "LBLSeccionMostrarGuias"
        '
        'CHKParalelo
        '
        resources.ApplyResources(Me.CHKParalelo, "CHKParalelo")
        Me.CHKParalelo.Name = "CHKParalelo"
        Me.CHKParalelo.UseVisualStyleBackColor = True
        '
        'CHKMostrarGuiasCirculoMaximo
        '
        resources.ApplyResources(Me.CHKMostrarGuiasCirculoMaximo, "CHKMostrarGuiasCirculoMaximo")
        Me.CHKMostrarGuiasCirculoMaximo.Name = "CHKMostrarGuiasCirculoMaximo"
        Me.CHKMostrarGuiasCirculoMaximo.UseVisualStyleBackColor = True
        '
        'CHKMostrarGuiasCirculoTercio
        '
        resources.ApplyResources(Me.CHKMostrarGuiasCirculoTercio, "CHKMostrarGuiasCirculoTercio")
        Me.CHKMostrarGuiasCirculoTercio.Name = "CHKMostrarGuiasCirculoTercio"
        Me.CHKMostrarGuiasCirculoTercio.UseVisualStyleBackColor = True
        '
        'CHKMostrarGuiasTercios
        '
        resources.ApplyResources(Me.CHKMostrarGuiasTercios, "CHKMostrarGuiasTercios")
        Me.CHKMostrarGuiasTercios.Name = "CHKMostrarGuiasTercios"
        Me.CHKMostrarGuiasTercios.UseVisualStyleBackColor = True
        '
        'CHKMostrarGuiasMedios
        '
        resources.ApplyResources(Me.CHKMostrarGuiasMedios, "CHKMostrarGuiasMedios")
        Me.CHKMostrarGuiasMedios.Name = "CHKMostrarGuiasMedios"
        Me.CHKMostrarGuiasMedios.UseVisualStyleBackColor = True
        '
        'CHKSinBarreras
        '
        resources.ApplyResources(Me.CHKSinBarreras, "CHKSinBarreras")
        Me.CHKSinBarreras.Name = "CHKSinBarreras"
        Me.CHKSinBarreras.UseVisualStyleBackColor = True
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'CHKDesplazamiento
        '
        resources.ApplyResources(Me.CHKDesplazamiento, "CHKDesplazamiento")
        Me.CHKDesplazamiento.Name = "CHKDesplazamiento"
        Me.CHKDesplazamiento.UseVisualStyleBackColor = True
        '
        'CHKRefresco
        '
        resources.ApplyResources(Me.CHKRefresco, "CHKRefresco")
        Me.CHKRefresco.Name = "CHKRefresco"
        Me.CHKRefresco.UseVisualStyleBackColor = True
        '
        'CHKGuardar
        '
        resources.ApplyResources(Me.CHKGuardar, "CHKGuardar")
        Me.CHKGuardar.Name = "CHKGuardar"
        Me.CHKGuardar.UseVisualStyleBackColor = True
        '
        'CHKMostrarGuiasAureasR
        '
        resources.ApplyResources(Me.CHKMostrarGuiasAureasR, "CHKMostrarGuiasAureasR")
        Me.CHKMostrarGuiasAureasR.Name = "CHKMostrarGuiasAureasR"
        Me.CHKMostrarGuiasAureasR.UseVisualStyleBackColor = True
        '
        'GBOpcionesConCalculo
        '
        Me.GBOpcionesConCalculo.Controls.Add(Me.CBRejillas)
        Me.GBOpcionesConCalculo.Controls.Add(Me.CHKAntiAlias)
        resources.ApplyResources(Me.GBOpcionesConCalculo, "GBOpcionesConCalculo")
        Me.GBOpcionesConCalculo.Name = "GBOpcionesConCalculo"
        Me.GBOpcionesConCalculo.TabStop = False
        '
        'CBRejillas
        '
        Me.CBRejillas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBRejillas.FormattingEnabled = True
        Me.CBRejillas.Items.AddRange(New Object() {resources.GetString("CBRejillas.Items"), resources.GetString("CBRejillas.Items1"), resources.GetString("CBRejillas.Items2"), resources.GetString("CBRejillas.Items3")})
        resources.ApplyResources(Me.CBRejillas, "CBRejillas")
        Me.CBRejillas.Name = "CBRejillas"
        '
        'CHKAntiAlias
        '
        resources.ApplyResources(Me.CHKAntiAlias, "CHKAntiAlias")
        Me.CHKAntiAlias.Name = "CHKAntiAlias"
        Me.CHKAntiAlias.UseVisualStyleBackColor = True
        '
        'FRMOpciones
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GBOpcionesConCalculo)
        Me.Controls.Add(Me.GBOpcionesSinCalculo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMOpciones"
        Me.GBOpcionesSinCalculo.ResumeLayout(False)
        Me.GBOpcionesSinCalculo.PerformLayout()
        Me.GBOpcionesConCalculo.ResumeLayout(False)
        Me.GBOpcionesConCalculo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBOpcionesSinCalculo As GroupBox
    Friend WithEvents CHKRefresco As CheckBox
    Friend WithEvents CHKGuardar As CheckBox
    Friend WithEvents GBOpcionesConCalculo As GroupBox
    Friend WithEvents CHKAntiAlias As CheckBox
    Friend WithEvents CBRejillas As ComboBox
    Friend WithEvents CHKDesplazamiento As CheckBox
    Friend WithEvents PInfo As Panel
    Friend WithEvents CHKSinBarreras As CheckBox
    Friend WithEvents CHKMostrarGuiasAureasR As CheckBox
    Friend WithEvents CHKMostrarGuiasTercios As CheckBox
    Friend WithEvents CHKMostrarGuiasMedios As CheckBox
    Friend WithEvents CHKMostrarGuiasCirculoMaximo As CheckBox
    Friend WithEvents CHKMostrarGuiasCirculoTercio As CheckBox
    Friend WithEvents CHKParalelo As CheckBox
    Friend WithEvents LBLSeccionMostrarGuias As Label
    Friend WithEvents CHKMostrarGuiasAureasL As CheckBox
End Class
