<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLGConfiguracion
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Friend WithEvents TLPAcercaDe As System.Windows.Forms.TableLayoutPanel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLGConfiguracion))
        Me.TLPAcercaDe = New System.Windows.Forms.TableLayoutPanel()
        Me.TLPCampos = New System.Windows.Forms.TableLayoutPanel()
        Me.TLPBotones = New System.Windows.Forms.TableLayoutPanel()
        Me.BTNCancelar = New System.Windows.Forms.Button()
        Me.BTNGuardar = New System.Windows.Forms.Button()
        Me.BTNResetear = New System.Windows.Forms.Button()
        Me.PanelOpciones = New System.Windows.Forms.Panel()
        Me.LBLNumeroSubprocesos = New System.Windows.Forms.Label()
        Me.CBNumeroSubprocesos = New System.Windows.Forms.ComboBox()
        Me.CHKInformarHibernaciones = New System.Windows.Forms.CheckBox()
        Me.LBLInformarHibernaciones = New System.Windows.Forms.Label()
        Me.PEficiencia = New System.Windows.Forms.Panel()
        Me.LBLFractalPorDefecto = New System.Windows.Forms.Label()
        Me.CBFractales = New System.Windows.Forms.ComboBox()
        Me.LBLValidarFirma = New System.Windows.Forms.Label()
        Me.CHKValidarFirma = New System.Windows.Forms.CheckBox()
        Me.LBLAsistenteDeImportacion = New System.Windows.Forms.Label()
        Me.CHKAsistenteDeImportacion = New System.Windows.Forms.CheckBox()
        Me.CBIdioma = New System.Windows.Forms.ComboBox()
        Me.LBLIdioma = New System.Windows.Forms.Label()
        Me.PanelImagen = New System.Windows.Forms.Panel()
        Me.TLPAcercaDe.SuspendLayout()
        Me.TLPCampos.SuspendLayout()
        Me.TLPBotones.SuspendLayout()
        Me.PanelOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'TLPAcercaDe
        '
        resources.ApplyResources(Me.TLPAcercaDe, "TLPAcercaDe")
        Me.TLPAcercaDe.Controls.Add(Me.TLPCampos, 1, 0)
        Me.TLPAcercaDe.Controls.Add(Me.PanelImagen, 0, 0)
        Me.TLPAcercaDe.Name = "TLPAcercaDe"
        '
        'TLPCampos
        '
        resources.ApplyResources(Me.TLPCampos, "TLPCampos")
        Me.TLPCampos.Controls.Add(Me.TLPBotones, 0, 1)
        Me.TLPCampos.Controls.Add(Me.PanelOpciones, 0, 0)
        Me.TLPCampos.Name = "TLPCampos"
        '
        'TLPBotones
        '
        resources.ApplyResources(Me.TLPBotones, "TLPBotones")
        Me.TLPBotones.Controls.Add(Me.BTNCancelar, 0, 0)
        Me.TLPBotones.Controls.Add(Me.BTNGuardar, 2, 0)
        Me.TLPBotones.Controls.Add(Me.BTNResetear, 1, 0)
        Me.TLPBotones.Name = "TLPBotones"
        '
        'BTNCancelar
        '
        resources.ApplyResources(Me.BTNCancelar, "BTNCancelar")
        Me.BTNCancelar.Name = "BTNCancelar"
        Me.BTNCancelar.UseVisualStyleBackColor = True
        '
        'BTNGuardar
        '
        resources.ApplyResources(Me.BTNGuardar, "BTNGuardar")
        Me.BTNGuardar.Name = "BTNGuardar"
        Me.BTNGuardar.UseVisualStyleBackColor = True
        '
        'BTNResetear
        '
        resources.ApplyResources(Me.BTNResetear, "BTNResetear")
        Me.BTNResetear.Name = "BTNResetear"
        Me.BTNResetear.UseVisualStyleBackColor = True
        '
        'PanelOpciones
        '
        resources.ApplyResources(Me.PanelOpciones, "PanelOpciones")
        Me.PanelOpciones.Controls.Add(Me.LBLNumeroSubprocesos)
        Me.PanelOpciones.Controls.Add(Me.CBNumeroSubprocesos)
        Me.PanelOpciones.Controls.Add(Me.CHKInformarHibernaciones)
        Me.PanelOpciones.Controls.Add(Me.LBLInformarHibernaciones)
        Me.PanelOpciones.Controls.Add(Me.PEficiencia)
        Me.PanelOpciones.Controls.Add(Me.LBLFractalPorDefecto)
        Me.PanelOpciones.Controls.Add(Me.CBFractales)
        Me.PanelOpciones.Controls.Add(Me.LBLValidarFirma)
        Me.PanelOpciones.Controls.Add(Me.CHKValidarFirma)
        Me.PanelOpciones.Controls.Add(Me.LBLAsistenteDeImportacion)
        Me.PanelOpciones.Controls.Add(Me.CHKAsistenteDeImportacion)
        Me.PanelOpciones.Controls.Add(Me.CBIdioma)
        Me.PanelOpciones.Controls.Add(Me.LBLIdioma)
        Me.PanelOpciones.Name = "PanelOpciones"
        '
        'LBLNumeroSubprocesos
        '
        resources.ApplyResources(Me.LBLNumeroSubprocesos, "LBLNumeroSubprocesos")
        Me.LBLNumeroSubprocesos.Name = "LBLNumeroSubprocesos"
        '
        'CBNumeroSubprocesos
        '
        resources.ApplyResources(Me.CBNumeroSubprocesos, "CBNumeroSubprocesos")
        Me.CBNumeroSubprocesos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBNumeroSubprocesos.FormattingEnabled = True
        Me.CBNumeroSubprocesos.Items.AddRange(New Object() {resources.GetString("CBNumeroSubprocesos.Items"), resources.GetString("CBNumeroSubprocesos.Items1"), resources.GetString("CBNumeroSubprocesos.Items2"), resources.GetString("CBNumeroSubprocesos.Items3"), resources.GetString("CBNumeroSubprocesos.Items4"), resources.GetString("CBNumeroSubprocesos.Items5"), resources.GetString("CBNumeroSubprocesos.Items6"), resources.GetString("CBNumeroSubprocesos.Items7"), resources.GetString("CBNumeroSubprocesos.Items8"), resources.GetString("CBNumeroSubprocesos.Items9"), resources.GetString("CBNumeroSubprocesos.Items10"), resources.GetString("CBNumeroSubprocesos.Items11"), resources.GetString("CBNumeroSubprocesos.Items12"), resources.GetString("CBNumeroSubprocesos.Items13"), resources.GetString("CBNumeroSubprocesos.Items14"), resources.GetString("CBNumeroSubprocesos.Items15")})
        Me.CBNumeroSubprocesos.Name = "CBNumeroSubprocesos"
        '
        'CHKInformarHibernaciones
        '
        resources.ApplyResources(Me.CHKInformarHibernaciones, "CHKInformarHibernaciones")
        Me.CHKInformarHibernaciones.Name = "CHKInformarHibernaciones"
        Me.CHKInformarHibernaciones.UseVisualStyleBackColor = True
        '
        'LBLInformarHibernaciones
        '
        resources.ApplyResources(Me.LBLInformarHibernaciones, "LBLInformarHibernaciones")
        Me.LBLInformarHibernaciones.Name = "LBLInformarHibernaciones"
        '
        'PEficiencia
        '
        resources.ApplyResources(Me.PEficiencia, "PEficiencia")
        Me.PEficiencia.Name = "PEficiencia"
        '
        'LBLFractalPorDefecto
        '
        resources.ApplyResources(Me.LBLFractalPorDefecto, "LBLFractalPorDefecto")
        Me.LBLFractalPorDefecto.Name = "LBLFractalPorDefecto"
        '
        'CBFractales
        '
        resources.ApplyResources(Me.CBFractales, "CBFractales")
        Me.CBFractales.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBFractales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBFractales.DropDownWidth = 255
        Me.CBFractales.FormattingEnabled = True
        Me.CBFractales.Name = "CBFractales"
        '
        'LBLValidarFirma
        '
        resources.ApplyResources(Me.LBLValidarFirma, "LBLValidarFirma")
        Me.LBLValidarFirma.Name = "LBLValidarFirma"
        '
        'CHKValidarFirma
        '
        resources.ApplyResources(Me.CHKValidarFirma, "CHKValidarFirma")
        Me.CHKValidarFirma.Name = "CHKValidarFirma"
        Me.CHKValidarFirma.UseVisualStyleBackColor = True
        '
        'LBLAsistenteDeImportacion
        '
        resources.ApplyResources(Me.LBLAsistenteDeImportacion, "LBLAsistenteDeImportacion")
        Me.LBLAsistenteDeImportacion.Name = "LBLAsistenteDeImportacion"
        '
        'CHKAsistenteDeImportacion
        '
        resources.ApplyResources(Me.CHKAsistenteDeImportacion, "CHKAsistenteDeImportacion")
        Me.CHKAsistenteDeImportacion.Name = "CHKAsistenteDeImportacion"
        Me.CHKAsistenteDeImportacion.UseVisualStyleBackColor = True
        '
        'CBIdioma
        '
        resources.ApplyResources(Me.CBIdioma, "CBIdioma")
        Me.CBIdioma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBIdioma.FormattingEnabled = True
        Me.CBIdioma.Items.AddRange(New Object() {resources.GetString("CBIdioma.Items"), resources.GetString("CBIdioma.Items1"), resources.GetString("CBIdioma.Items2")})
        Me.CBIdioma.Name = "CBIdioma"
        '
        'LBLIdioma
        '
        resources.ApplyResources(Me.LBLIdioma, "LBLIdioma")
        Me.LBLIdioma.Name = "LBLIdioma"
        '
        'PanelImagen
        '
        resources.ApplyResources(Me.PanelImagen, "PanelImagen")
        Me.PanelImagen.Name = "PanelImagen"
        '
        'DLGConfiguracion
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.TLPAcercaDe)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DLGConfiguracion"
        Me.ShowInTaskbar = False
        Me.TLPAcercaDe.ResumeLayout(False)
        Me.TLPCampos.ResumeLayout(False)
        Me.TLPBotones.ResumeLayout(False)
        Me.PanelOpciones.ResumeLayout(False)
        Me.PanelOpciones.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelImagen As Panel
    Friend WithEvents TLPCampos As TableLayoutPanel
    Friend WithEvents PanelOpciones As Panel
    Friend WithEvents CBIdioma As ComboBox
    Friend WithEvents LBLIdioma As Label
    Friend WithEvents TLPBotones As TableLayoutPanel
    Friend WithEvents BTNCancelar As Button
    Friend WithEvents BTNGuardar As Button
    Friend WithEvents BTNResetear As Button
    Friend WithEvents CHKAsistenteDeImportacion As CheckBox
    Friend WithEvents LBLAsistenteDeImportacion As Label
    Friend WithEvents LBLValidarFirma As Label
    Friend WithEvents CHKValidarFirma As CheckBox
    Friend WithEvents LBLFractalPorDefecto As Label
    Friend WithEvents CBFractales As ComboBox
    Friend WithEvents PEficiencia As Panel
    Friend WithEvents CHKInformarHibernaciones As CheckBox
    Friend WithEvents LBLInformarHibernaciones As Label
    Friend WithEvents LBLNumeroSubprocesos As Label
    Friend WithEvents CBNumeroSubprocesos As ComboBox
End Class
