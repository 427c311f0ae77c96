Partial Class FRMTareas
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMTareas))
        Me.GBDecimal = New System.Windows.Forms.GroupBox()
        Me.BTNResetearValores = New System.Windows.Forms.Button()
        Me.TBDecimal = New System.Windows.Forms.TrackBar()
        Me.LBLDecimal = New System.Windows.Forms.Label()
        Me.BTNIniciar = New System.Windows.Forms.Button()
        Me.LBLControlDecimal = New System.Windows.Forms.Label()
        Me.CHKDecimal = New System.Windows.Forms.CheckBox()
        Me.RBIncrementoXY = New System.Windows.Forms.RadioButton()
        Me.RBIncrementoC = New System.Windows.Forms.RadioButton()
        Me.RBIncrementoR = New System.Windows.Forms.RadioButton()
        Me.CHKSeleccionarTodo = New System.Windows.Forms.CheckBox()
        Me.RBTareasComunes = New System.Windows.Forms.RadioButton()
        Me.RBTrampa = New System.Windows.Forms.RadioButton()
        Me.PIncrementoD = New System.Windows.Forms.Panel()
        Me.PIntIncrementoD = New System.Windows.Forms.Panel()
        Me.LBLDistorsionD = New System.Windows.Forms.Label()
        Me.CHKIncrementoD = New System.Windows.Forms.CheckBox()
        Me.LBLIncrementoID = New System.Windows.Forms.Label()
        Me.LBLIncrementoRD = New System.Windows.Forms.Label()
        Me.HSBIncrementoID = New System.Windows.Forms.HScrollBar()
        Me.HSBIncrementoRD = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoIDDec = New System.Windows.Forms.Label()
        Me.LBLIncrementoRDDec = New System.Windows.Forms.Label()
        Me.PIncrementoR = New System.Windows.Forms.Panel()
        Me.PIntIncrementoR = New System.Windows.Forms.Panel()
        Me.LBLRelajacionR = New System.Windows.Forms.Label()
        Me.CHKIncrementoR = New System.Windows.Forms.CheckBox()
        Me.LBLIncrementoIR = New System.Windows.Forms.Label()
        Me.LBLIncrementoRR = New System.Windows.Forms.Label()
        Me.HSBIncrementoIR = New System.Windows.Forms.HScrollBar()
        Me.HSBIncrementoRR = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoIRDec = New System.Windows.Forms.Label()
        Me.LBLIncrementoRRDec = New System.Windows.Forms.Label()
        Me.PIncrementoZ = New System.Windows.Forms.Panel()
        Me.PIntIncrementoZ = New System.Windows.Forms.Panel()
        Me.LBZInicial = New System.Windows.Forms.Label()
        Me.CHKIncrementoZ = New System.Windows.Forms.CheckBox()
        Me.LBLIncrementoIZ = New System.Windows.Forms.Label()
        Me.HSBIncrementoRZ = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoRZ = New System.Windows.Forms.Label()
        Me.HSBIncrementoIZ = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoIZDec = New System.Windows.Forms.Label()
        Me.LBLIncrementoRZDec = New System.Windows.Forms.Label()
        Me.PIncrementoXY = New System.Windows.Forms.Panel()
        Me.PIntIncrementoXY = New System.Windows.Forms.Panel()
        Me.LBLCentroXY = New System.Windows.Forms.Label()
        Me.CHKIncrementoXY = New System.Windows.Forms.CheckBox()
        Me.LBLIncrementoY = New System.Windows.Forms.Label()
        Me.HSBIncrementoX = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoX = New System.Windows.Forms.Label()
        Me.HSBIncrementoY = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoYDec = New System.Windows.Forms.Label()
        Me.LBLIncrementoXDec = New System.Windows.Forms.Label()
        Me.PIncrementoC = New System.Windows.Forms.Panel()
        Me.PIntIncrementoC = New System.Windows.Forms.Panel()
        Me.LBLConstanteC = New System.Windows.Forms.Label()
        Me.CHKIncrementoC = New System.Windows.Forms.CheckBox()
        Me.LBLIncrementoIC = New System.Windows.Forms.Label()
        Me.HSBIncrementoRC = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoRC = New System.Windows.Forms.Label()
        Me.HSBIncrementoIC = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoICDec = New System.Windows.Forms.Label()
        Me.LBLIncrementoRCDec = New System.Windows.Forms.Label()
        Me.PTareasComunes = New System.Windows.Forms.Panel()
        Me.LBLIncrementarRotacionDec = New System.Windows.Forms.Label()
        Me.PIntTareasComunes = New System.Windows.Forms.Panel()
        Me.LBLComunes = New System.Windows.Forms.Label()
        Me.CHKDesplazarPaleta = New System.Windows.Forms.CheckBox()
        Me.CHKIncrementarGrados = New System.Windows.Forms.CheckBox()
        Me.CHKZoom = New System.Windows.Forms.CheckBox()
        Me.CHKIterar = New System.Windows.Forms.CheckBox()
        Me.HSBDesplazarPaleta = New System.Windows.Forms.HScrollBar()
        Me.LBLDesplazarPaleta = New System.Windows.Forms.Label()
        Me.HSBIncrementarRotacion = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementarRotacion = New System.Windows.Forms.Label()
        Me.HSBZoom = New System.Windows.Forms.HScrollBar()
        Me.HSBIterar = New System.Windows.Forms.HScrollBar()
        Me.LBLZoom = New System.Windows.Forms.Label()
        Me.LBLIterar = New System.Windows.Forms.Label()
        Me.PTrampa = New System.Windows.Forms.Panel()
        Me.PIntTrampa = New System.Windows.Forms.Panel()
        Me.CHKDesplazarPaletaTrampa = New System.Windows.Forms.CheckBox()
        Me.HSBDesplazarPaletaTrampa = New System.Windows.Forms.HScrollBar()
        Me.LBLDesplazarPaletaTrampa = New System.Windows.Forms.Label()
        Me.HSBRotacionTrampa = New System.Windows.Forms.HScrollBar()
        Me.CHKRotacionTrampa = New System.Windows.Forms.CheckBox()
        Me.LBLRotacionTrampa = New System.Windows.Forms.Label()
        Me.LBLTrampaOrbital = New System.Windows.Forms.Label()
        Me.CHKDesplazarTrampa = New System.Windows.Forms.CheckBox()
        Me.CHKTamañoTrampa = New System.Windows.Forms.CheckBox()
        Me.CHKOpacidadTrampa = New System.Windows.Forms.CheckBox()
        Me.LBLOpacidadTrampa = New System.Windows.Forms.Label()
        Me.HSBOpacidadTrampa = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoTY = New System.Windows.Forms.Label()
        Me.HSBIncrementoTX = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoTX = New System.Windows.Forms.Label()
        Me.HSBIncrementoTY = New System.Windows.Forms.HScrollBar()
        Me.LBLTamañoTrampa = New System.Windows.Forms.Label()
        Me.HSBTamañoTrampa = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoTYDec = New System.Windows.Forms.Label()
        Me.LBLIncrementoTXDec = New System.Windows.Forms.Label()
        Me.LBLTamañoTrampaDec = New System.Windows.Forms.Label()
        Me.RBIncrementoZ = New System.Windows.Forms.RadioButton()
        Me.RBIncrementoD = New System.Windows.Forms.RadioButton()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.TXTAclaracion = New System.Windows.Forms.TextBox()
        Me.RBIncrementoExponente = New System.Windows.Forms.RadioButton()
        Me.PIncrementoExponente = New System.Windows.Forms.Panel()
        Me.PIntIncrementoExponente = New System.Windows.Forms.Panel()
        Me.LBLExponente = New System.Windows.Forms.Label()
        Me.CHKIncrementoExponente = New System.Windows.Forms.CheckBox()
        Me.HSBIncrementoExponente = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoExponente = New System.Windows.Forms.Label()
        Me.LBLIncrementoExponenteDec = New System.Windows.Forms.Label()
        Me.PJuliter = New System.Windows.Forms.Panel()
        Me.PIntJuliter = New System.Windows.Forms.Panel()
        Me.LBLJuliter = New System.Windows.Forms.Label()
        Me.CHKIncrementoJuliter = New System.Windows.Forms.CheckBox()
        Me.HSBIncrementoJuliter = New System.Windows.Forms.HScrollBar()
        Me.LBLIncrementoJuliter = New System.Windows.Forms.Label()
        Me.RBJuliter = New System.Windows.Forms.RadioButton()
        Me.GBDecimal.SuspendLayout()
        CType(Me.TBDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PIncrementoD.SuspendLayout()
        Me.PIntIncrementoD.SuspendLayout()
        Me.PIncrementoR.SuspendLayout()
        Me.PIntIncrementoR.SuspendLayout()
        Me.PIncrementoZ.SuspendLayout()
        Me.PIntIncrementoZ.SuspendLayout()
        Me.PIncrementoXY.SuspendLayout()
        Me.PIntIncrementoXY.SuspendLayout()
        Me.PIncrementoC.SuspendLayout()
        Me.PIntIncrementoC.SuspendLayout()
        Me.PTareasComunes.SuspendLayout()
        Me.PIntTareasComunes.SuspendLayout()
        Me.PTrampa.SuspendLayout()
        Me.PIntTrampa.SuspendLayout()
        Me.PIncrementoExponente.SuspendLayout()
        Me.PIntIncrementoExponente.SuspendLayout()
        Me.PJuliter.SuspendLayout()
        Me.PIntJuliter.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBDecimal
        '
        Me.GBDecimal.Controls.Add(Me.BTNResetearValores)
        Me.GBDecimal.Controls.Add(Me.TBDecimal)
        Me.GBDecimal.Controls.Add(Me.LBLDecimal)
        resources.ApplyResources(Me.GBDecimal, "GBDecimal")
        Me.GBDecimal.Name = "GBDecimal"
        Me.GBDecimal.TabStop = False
        '
        'BTNResetearValores
        '
        resources.ApplyResources(Me.BTNResetearValores, "BTNResetearValores")
        Me.BTNResetearValores.Name = "BTNResetearValores"
        Me.BTNResetearValores.UseVisualStyleBackColor = True
        '
        'TBDecimal
        '
        resources.ApplyResources(Me.TBDecimal, "TBDecimal")
        Me.TBDecimal.LargeChange = 1
        Me.TBDecimal.Maximum = 2
        Me.TBDecimal.Name = "TBDecimal"
        Me.TBDecimal.Value = 1
        '
        'LBLDecimal
        '
        resources.ApplyResources(Me.LBLDecimal, "LBLDecimal")
        Me.LBLDecimal.Name = "LBLDecimal"
        '
        'BTNIniciar
        '
        resources.ApplyResources(Me.BTNIniciar, "BTNIniciar")
        Me.BTNIniciar.Name = "BTNIniciar"
        Me.BTNIniciar.UseVisualStyleBackColor = True
        '
        'LBLControlDecimal
        '
        resources.ApplyResources(Me.LBLControlDecimal, "LBLControlDecimal")
        Me.LBLControlDecimal.Name = "LBLControlDecimal"
        '
        'CHKDecimal
        '
        resources.ApplyResources(Me.CHKDecimal, "CHKDecimal")
        Me.CHKDecimal.Checked = True
        Me.CHKDecimal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKDecimal.Name = "CHKDecimal"
        Me.CHKDecimal.UseVisualStyleBackColor = True
        '
        'RBIncrementoXY
        '
        resources.ApplyResources(Me.RBIncrementoXY, "RBIncrementoXY")
        Me.RBIncrementoXY.Name = "RBIncrementoXY"
        Me.RBIncrementoXY.UseVisualStyleBackColor = False
        '
        'RBIncrementoC
        '
        resources.ApplyResources(Me.RBIncrementoC, "RBIncrementoC")
        Me.RBIncrementoC.Name = "RBIncrementoC"
        Me.RBIncrementoC.UseVisualStyleBackColor = False
        '
        'RBIncrementoR
        '
        resources.ApplyResources(Me.RBIncrementoR, "RBIncrementoR")
        Me.RBIncrementoR.Name = "RBIncrementoR"
        Me.RBIncrementoR.UseVisualStyleBackColor = False
        '
        'CHKSeleccionarTodo
        '
        resources.ApplyResources(Me.CHKSeleccionarTodo, "CHKSeleccionarTodo")
        Me.CHKSeleccionarTodo.Name = "CHKSeleccionarTodo"
        Me.CHKSeleccionarTodo.UseVisualStyleBackColor = True
        '
        'RBTareasComunes
        '
        resources.ApplyResources(Me.RBTareasComunes, "RBTareasComunes")
        Me.RBTareasComunes.Checked = True
        Me.RBTareasComunes.Name = "RBTareasComunes"
        Me.RBTareasComunes.TabStop = True
        Me.RBTareasComunes.UseVisualStyleBackColor = False
        '
        'RBTrampa
        '
        resources.ApplyResources(Me.RBTrampa, "RBTrampa")
        Me.RBTrampa.Name = "RBTrampa"
        Me.RBTrampa.UseVisualStyleBackColor = False
        '
        'PIncrementoD
        '
        Me.PIncrementoD.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PIncrementoD.Controls.Add(Me.PIntIncrementoD)
        Me.PIncrementoD.Controls.Add(Me.LBLIncrementoIDDec)
        Me.PIncrementoD.Controls.Add(Me.LBLIncrementoRDDec)
        resources.ApplyResources(Me.PIncrementoD, "PIncrementoD")
        Me.PIncrementoD.Name = "PIncrementoD"
        '
        'PIntIncrementoD
        '
        Me.PIntIncrementoD.Controls.Add(Me.LBLDistorsionD)
        Me.PIntIncrementoD.Controls.Add(Me.CHKIncrementoD)
        Me.PIntIncrementoD.Controls.Add(Me.LBLIncrementoID)
        Me.PIntIncrementoD.Controls.Add(Me.LBLIncrementoRD)
        Me.PIntIncrementoD.Controls.Add(Me.HSBIncrementoID)
        Me.PIntIncrementoD.Controls.Add(Me.HSBIncrementoRD)
        resources.ApplyResources(Me.PIntIncrementoD, "PIntIncrementoD")
        Me.PIntIncrementoD.Name = "PIntIncrementoD"
        '
        'LBLDistorsionD
        '
        resources.ApplyResources(Me.LBLDistorsionD, "LBLDistorsionD")
        Me.LBLDistorsionD.Name = "LBLDistorsionD"
        '
        'CHKIncrementoD
        '
        resources.ApplyResources(Me.CHKIncrementoD, "CHKIncrementoD")
        Me.CHKIncrementoD.Name = "CHKIncrementoD"
        Me.CHKIncrementoD.UseVisualStyleBackColor = True
        '
        'LBLIncrementoID
        '
        resources.ApplyResources(Me.LBLIncrementoID, "LBLIncrementoID")
        Me.LBLIncrementoID.Name = "LBLIncrementoID"
        '
        'LBLIncrementoRD
        '
        resources.ApplyResources(Me.LBLIncrementoRD, "LBLIncrementoRD")
        Me.LBLIncrementoRD.Name = "LBLIncrementoRD"
        '
        'HSBIncrementoID
        '
        resources.ApplyResources(Me.HSBIncrementoID, "HSBIncrementoID")
        Me.HSBIncrementoID.LargeChange = 1
        Me.HSBIncrementoID.Maximum = 100000000
        Me.HSBIncrementoID.Minimum = -100000000
        Me.HSBIncrementoID.Name = "HSBIncrementoID"
        '
        'HSBIncrementoRD
        '
        resources.ApplyResources(Me.HSBIncrementoRD, "HSBIncrementoRD")
        Me.HSBIncrementoRD.LargeChange = 1
        Me.HSBIncrementoRD.Maximum = 100000000
        Me.HSBIncrementoRD.Minimum = -100000000
        Me.HSBIncrementoRD.Name = "HSBIncrementoRD"
        '
        'LBLIncrementoIDDec
        '
        resources.ApplyResources(Me.LBLIncrementoIDDec, "LBLIncrementoIDDec")
        Me.LBLIncrementoIDDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoIDDec.Name = "LBLIncrementoIDDec"
        '
        'LBLIncrementoRDDec
        '
        resources.ApplyResources(Me.LBLIncrementoRDDec, "LBLIncrementoRDDec")
        Me.LBLIncrementoRDDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoRDDec.Name = "LBLIncrementoRDDec"
        '
        'PIncrementoR
        '
        Me.PIncrementoR.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PIncrementoR.Controls.Add(Me.PIntIncrementoR)
        Me.PIncrementoR.Controls.Add(Me.LBLIncrementoIRDec)
        Me.PIncrementoR.Controls.Add(Me.LBLIncrementoRRDec)
        resources.ApplyResources(Me.PIncrementoR, "PIncrementoR")
        Me.PIncrementoR.Name = "PIncrementoR"
        '
        'PIntIncrementoR
        '
        Me.PIntIncrementoR.Controls.Add(Me.LBLRelajacionR)
        Me.PIntIncrementoR.Controls.Add(Me.CHKIncrementoR)
        Me.PIntIncrementoR.Controls.Add(Me.LBLIncrementoIR)
        Me.PIntIncrementoR.Controls.Add(Me.LBLIncrementoRR)
        Me.PIntIncrementoR.Controls.Add(Me.HSBIncrementoIR)
        Me.PIntIncrementoR.Controls.Add(Me.HSBIncrementoRR)
        resources.ApplyResources(Me.PIntIncrementoR, "PIntIncrementoR")
        Me.PIntIncrementoR.Name = "PIntIncrementoR"
        '
        'LBLRelajacionR
        '
        resources.ApplyResources(Me.LBLRelajacionR, "LBLRelajacionR")
        Me.LBLRelajacionR.Name = "LBLRelajacionR"
        '
        'CHKIncrementoR
        '
        resources.ApplyResources(Me.CHKIncrementoR, "CHKIncrementoR")
        Me.CHKIncrementoR.Name = "CHKIncrementoR"
        Me.CHKIncrementoR.UseVisualStyleBackColor = True
        '
        'LBLIncrementoIR
        '
        resources.ApplyResources(Me.LBLIncrementoIR, "LBLIncrementoIR")
        Me.LBLIncrementoIR.Name = "LBLIncrementoIR"
        '
        'LBLIncrementoRR
        '
        resources.ApplyResources(Me.LBLIncrementoRR, "LBLIncrementoRR")
        Me.LBLIncrementoRR.Name = "LBLIncrementoRR"
        '
        'HSBIncrementoIR
        '
        resources.ApplyResources(Me.HSBIncrementoIR, "HSBIncrementoIR")
        Me.HSBIncrementoIR.LargeChange = 1
        Me.HSBIncrementoIR.Maximum = 100000000
        Me.HSBIncrementoIR.Minimum = -100000000
        Me.HSBIncrementoIR.Name = "HSBIncrementoIR"
        '
        'HSBIncrementoRR
        '
        resources.ApplyResources(Me.HSBIncrementoRR, "HSBIncrementoRR")
        Me.HSBIncrementoRR.LargeChange = 1
        Me.HSBIncrementoRR.Maximum = 100000000
        Me.HSBIncrementoRR.Minimum = -100000000
        Me.HSBIncrementoRR.Name = "HSBIncrementoRR"
        '
        'LBLIncrementoIRDec
        '
        resources.ApplyResources(Me.LBLIncrementoIRDec, "LBLIncrementoIRDec")
        Me.LBLIncrementoIRDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoIRDec.Name = "LBLIncrementoIRDec"
        '
        'LBLIncrementoRRDec
        '
        resources.ApplyResources(Me.LBLIncrementoRRDec, "LBLIncrementoRRDec")
        Me.LBLIncrementoRRDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoRRDec.Name = "LBLIncrementoRRDec"
        '
        'PIncrementoZ
        '
        Me.PIncrementoZ.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PIncrementoZ.Controls.Add(Me.PIntIncrementoZ)
        Me.PIncrementoZ.Controls.Add(Me.LBLIncrementoIZDec)
        Me.PIncrementoZ.Controls.Add(Me.LBLIncrementoRZDec)
        resources.ApplyResources(Me.PIncrementoZ, "PIncrementoZ")
        Me.PIncrementoZ.Name = "PIncrementoZ"
        '
        'PIntIncrementoZ
        '
        Me.PIntIncrementoZ.Controls.Add(Me.LBZInicial)
        Me.PIntIncrementoZ.Controls.Add(Me.CHKIncrementoZ)
        Me.PIntIncrementoZ.Controls.Add(Me.LBLIncrementoIZ)
        Me.PIntIncrementoZ.Controls.Add(Me.HSBIncrementoRZ)
        Me.PIntIncrementoZ.Controls.Add(Me.LBLIncrementoRZ)
        Me.PIntIncrementoZ.Controls.Add(Me.HSBIncrementoIZ)
        resources.ApplyResources(Me.PIntIncrementoZ, "PIntIncrementoZ")
        Me.PIntIncrementoZ.Name = "PIntIncrementoZ"
        '
        'LBZInicial
        '
        resources.ApplyResources(Me.LBZInicial, "LBZInicial")
        Me.LBZInicial.Name = "LBZInicial"
        '
        'CHKIncrementoZ
        '
        resources.ApplyResources(Me.CHKIncrementoZ, "CHKIncrementoZ")
        Me.CHKIncrementoZ.Name = "CHKIncrementoZ"
        Me.CHKIncrementoZ.UseVisualStyleBackColor = True
        '
        'LBLIncrementoIZ
        '
        resources.ApplyResources(Me.LBLIncrementoIZ, "LBLIncrementoIZ")
        Me.LBLIncrementoIZ.Name = "LBLIncrementoIZ"
        '
        'HSBIncrementoRZ
        '
        resources.ApplyResources(Me.HSBIncrementoRZ, "HSBIncrementoRZ")
        Me.HSBIncrementoRZ.LargeChange = 1
        Me.HSBIncrementoRZ.Maximum = 100000000
        Me.HSBIncrementoRZ.Minimum = -100000000
        Me.HSBIncrementoRZ.Name = "HSBIncrementoRZ"
        '
        'LBLIncrementoRZ
        '
        resources.ApplyResources(Me.LBLIncrementoRZ, "LBLIncrementoRZ")
        Me.LBLIncrementoRZ.Name = "LBLIncrementoRZ"
        '
        'HSBIncrementoIZ
        '
        resources.ApplyResources(Me.HSBIncrementoIZ, "HSBIncrementoIZ")
        Me.HSBIncrementoIZ.LargeChange = 1
        Me.HSBIncrementoIZ.Maximum = 100000000
        Me.HSBIncrementoIZ.Minimum = -100000000
        Me.HSBIncrementoIZ.Name = "HSBIncrementoIZ"
        '
        'LBLIncrementoIZDec
        '
        resources.ApplyResources(Me.LBLIncrementoIZDec, "LBLIncrementoIZDec")
        Me.LBLIncrementoIZDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoIZDec.Name = "LBLIncrementoIZDec"
        '
        'LBLIncrementoRZDec
        '
        resources.ApplyResources(Me.LBLIncrementoRZDec, "LBLIncrementoRZDec")
        Me.LBLIncrementoRZDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoRZDec.Name = "LBLIncrementoRZDec"
        '
        'PIncrementoXY
        '
        Me.PIncrementoXY.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PIncrementoXY.Controls.Add(Me.PIntIncrementoXY)
        Me.PIncrementoXY.Controls.Add(Me.LBLIncrementoYDec)
        Me.PIncrementoXY.Controls.Add(Me.LBLIncrementoXDec)
        resources.ApplyResources(Me.PIncrementoXY, "PIncrementoXY")
        Me.PIncrementoXY.Name = "PIncrementoXY"
        '
        'PIntIncrementoXY
        '
        Me.PIntIncrementoXY.Controls.Add(Me.LBLCentroXY)
        Me.PIntIncrementoXY.Controls.Add(Me.CHKIncrementoXY)
        Me.PIntIncrementoXY.Controls.Add(Me.LBLIncrementoY)
        Me.PIntIncrementoXY.Controls.Add(Me.HSBIncrementoX)
        Me.PIntIncrementoXY.Controls.Add(Me.LBLIncrementoX)
        Me.PIntIncrementoXY.Controls.Add(Me.HSBIncrementoY)
        resources.ApplyResources(Me.PIntIncrementoXY, "PIntIncrementoXY")
        Me.PIntIncrementoXY.Name = "PIntIncrementoXY"
        '
        'LBLCentroXY
        '
        resources.ApplyResources(Me.LBLCentroXY, "LBLCentroXY")
        Me.LBLCentroXY.Name = "LBLCentroXY"
        '
        'CHKIncrementoXY
        '
        resources.ApplyResources(Me.CHKIncrementoXY, "CHKIncrementoXY")
        Me.CHKIncrementoXY.Name = "CHKIncrementoXY"
        Me.CHKIncrementoXY.UseVisualStyleBackColor = True
        '
        'LBLIncrementoY
        '
        resources.ApplyResources(Me.LBLIncrementoY, "LBLIncrementoY")
        Me.LBLIncrementoY.Name = "LBLIncrementoY"
        '
        'HSBIncrementoX
        '
        resources.ApplyResources(Me.HSBIncrementoX, "HSBIncrementoX")
        Me.HSBIncrementoX.LargeChange = 1
        Me.HSBIncrementoX.Maximum = 100000000
        Me.HSBIncrementoX.Minimum = -100000000
        Me.HSBIncrementoX.Name = "HSBIncrementoX"
        '
        'LBLIncrementoX
        '
        resources.ApplyResources(Me.LBLIncrementoX, "LBLIncrementoX")
        Me.LBLIncrementoX.Name = "LBLIncrementoX"
        '
        'HSBIncrementoY
        '
        resources.ApplyResources(Me.HSBIncrementoY, "HSBIncrementoY")
        Me.HSBIncrementoY.LargeChange = 1
        Me.HSBIncrementoY.Maximum = 100000000
        Me.HSBIncrementoY.Minimum = -100000000
        Me.HSBIncrementoY.Name = "HSBIncrementoY"
        '
        'LBLIncrementoYDec
        '
        resources.ApplyResources(Me.LBLIncrementoYDec, "LBLIncrementoYDec")
        Me.LBLIncrementoYDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoYDec.Name = "LBLIncrementoYDec"
        '
        'LBLIncrementoXDec
        '
        resources.ApplyResources(Me.LBLIncrementoXDec, "LBLIncrementoXDec")
        Me.LBLIncrementoXDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoXDec.Name = "LBLIncrementoXDec"
        '
        'PIncrementoC
        '
        Me.PIncrementoC.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PIncrementoC.Controls.Add(Me.PIntIncrementoC)
        Me.PIncrementoC.Controls.Add(Me.LBLIncrementoICDec)
        Me.PIncrementoC.Controls.Add(Me.LBLIncrementoRCDec)
        resources.ApplyResources(Me.PIncrementoC, "PIncrementoC")
        Me.PIncrementoC.Name = "PIncrementoC"
        '
        'PIntIncrementoC
        '
        Me.PIntIncrementoC.Controls.Add(Me.LBLConstanteC)
        Me.PIntIncrementoC.Controls.Add(Me.CHKIncrementoC)
        Me.PIntIncrementoC.Controls.Add(Me.LBLIncrementoIC)
        Me.PIntIncrementoC.Controls.Add(Me.HSBIncrementoRC)
        Me.PIntIncrementoC.Controls.Add(Me.LBLIncrementoRC)
        Me.PIntIncrementoC.Controls.Add(Me.HSBIncrementoIC)
        resources.ApplyResources(Me.PIntIncrementoC, "PIntIncrementoC")
        Me.PIntIncrementoC.Name = "PIntIncrementoC"
        '
        'LBLConstanteC
        '
        resources.ApplyResources(Me.LBLConstanteC, "LBLConstanteC")
        Me.LBLConstanteC.Name = "LBLConstanteC"
        '
        'CHKIncrementoC
        '
        resources.ApplyResources(Me.CHKIncrementoC, "CHKIncrementoC")
        Me.CHKIncrementoC.Name = "CHKIncrementoC"
        Me.CHKIncrementoC.UseVisualStyleBackColor = True
        '
        'LBLIncrementoIC
        '
        resources.ApplyResources(Me.LBLIncrementoIC, "LBLIncrementoIC")
        Me.LBLIncrementoIC.Name = "LBLIncrementoIC"
        '
        'HSBIncrementoRC
        '
        resources.ApplyResources(Me.HSBIncrementoRC, "HSBIncrementoRC")
        Me.HSBIncrementoRC.LargeChange = 1
        Me.HSBIncrementoRC.Maximum = 100000000
        Me.HSBIncrementoRC.Minimum = -100000000
        Me.HSBIncrementoRC.Name = "HSBIncrementoRC"
        '
        'LBLIncrementoRC
        '
        resources.ApplyResources(Me.LBLIncrementoRC, "LBLIncrementoRC")
        Me.LBLIncrementoRC.Name = "LBLIncrementoRC"
        '
        'HSBIncrementoIC
        '
        resources.ApplyResources(Me.HSBIncrementoIC, "HSBIncrementoIC")
        Me.HSBIncrementoIC.LargeChange = 1
        Me.HSBIncrementoIC.Maximum = 100000000
        Me.HSBIncrementoIC.Minimum = -100000000
        Me.HSBIncrementoIC.Name = "HSBIncrementoIC"
        '
        'LBLIncrementoICDec
        '
        resources.ApplyResources(Me.LBLIncrementoICDec, "LBLIncrementoICDec")
        Me.LBLIncrementoICDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoICDec.Name = "LBLIncrementoICDec"
        '
        'LBLIncrementoRCDec
        '
        resources.ApplyResources(Me.LBLIncrementoRCDec, "LBLIncrementoRCDec")
        Me.LBLIncrementoRCDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoRCDec.Name = "LBLIncrementoRCDec"
        '
        'PTareasComunes
        '
        Me.PTareasComunes.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PTareasComunes.Controls.Add(Me.LBLIncrementarRotacionDec)
        Me.PTareasComunes.Controls.Add(Me.PIntTareasComunes)
        resources.ApplyResources(Me.PTareasComunes, "PTareasComunes")
        Me.PTareasComunes.Name = "PTareasComunes"
        '
        'LBLIncrementarRotacionDec
        '
        resources.ApplyResources(Me.LBLIncrementarRotacionDec, "LBLIncrementarRotacionDec")
        Me.LBLIncrementarRotacionDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementarRotacionDec.Name = "LBLIncrementarRotacionDec"
        '
        'PIntTareasComunes
        '
        Me.PIntTareasComunes.Controls.Add(Me.LBLComunes)
        Me.PIntTareasComunes.Controls.Add(Me.CHKDesplazarPaleta)
        Me.PIntTareasComunes.Controls.Add(Me.CHKIncrementarGrados)
        Me.PIntTareasComunes.Controls.Add(Me.CHKZoom)
        Me.PIntTareasComunes.Controls.Add(Me.CHKIterar)
        Me.PIntTareasComunes.Controls.Add(Me.HSBDesplazarPaleta)
        Me.PIntTareasComunes.Controls.Add(Me.LBLDesplazarPaleta)
        Me.PIntTareasComunes.Controls.Add(Me.HSBIncrementarRotacion)
        Me.PIntTareasComunes.Controls.Add(Me.LBLIncrementarRotacion)
        Me.PIntTareasComunes.Controls.Add(Me.HSBZoom)
        Me.PIntTareasComunes.Controls.Add(Me.HSBIterar)
        Me.PIntTareasComunes.Controls.Add(Me.LBLZoom)
        Me.PIntTareasComunes.Controls.Add(Me.LBLIterar)
        resources.ApplyResources(Me.PIntTareasComunes, "PIntTareasComunes")
        Me.PIntTareasComunes.Name = "PIntTareasComunes"
        '
        'LBLComunes
        '
        resources.ApplyResources(Me.LBLComunes, "LBLComunes")
        Me.LBLComunes.Name = "LBLComunes"
        '
        'CHKDesplazarPaleta
        '
        resources.ApplyResources(Me.CHKDesplazarPaleta, "CHKDesplazarPaleta")
        Me.CHKDesplazarPaleta.Name = "CHKDesplazarPaleta"
        Me.CHKDesplazarPaleta.UseVisualStyleBackColor = True
        '
        'CHKIncrementarGrados
        '
        resources.ApplyResources(Me.CHKIncrementarGrados, "CHKIncrementarGrados")
        Me.CHKIncrementarGrados.Name = "CHKIncrementarGrados"
        Me.CHKIncrementarGrados.UseVisualStyleBackColor = True
        '
        'CHKZoom
        '
        resources.ApplyResources(Me.CHKZoom, "CHKZoom")
        Me.CHKZoom.Name = "CHKZoom"
        Me.CHKZoom.UseVisualStyleBackColor = True
        '
        'CHKIterar
        '
        resources.ApplyResources(Me.CHKIterar, "CHKIterar")
        Me.CHKIterar.Name = "CHKIterar"
        Me.CHKIterar.UseVisualStyleBackColor = True
        '
        'HSBDesplazarPaleta
        '
        resources.ApplyResources(Me.HSBDesplazarPaleta, "HSBDesplazarPaleta")
        Me.HSBDesplazarPaleta.Maximum = 256
        Me.HSBDesplazarPaleta.Minimum = -256
        Me.HSBDesplazarPaleta.Name = "HSBDesplazarPaleta"
        '
        'LBLDesplazarPaleta
        '
        resources.ApplyResources(Me.LBLDesplazarPaleta, "LBLDesplazarPaleta")
        Me.LBLDesplazarPaleta.Name = "LBLDesplazarPaleta"
        '
        'HSBIncrementarRotacion
        '
        resources.ApplyResources(Me.HSBIncrementarRotacion, "HSBIncrementarRotacion")
        Me.HSBIncrementarRotacion.LargeChange = 1
        Me.HSBIncrementarRotacion.Maximum = 36000
        Me.HSBIncrementarRotacion.Minimum = -36000
        Me.HSBIncrementarRotacion.Name = "HSBIncrementarRotacion"
        '
        'LBLIncrementarRotacion
        '
        resources.ApplyResources(Me.LBLIncrementarRotacion, "LBLIncrementarRotacion")
        Me.LBLIncrementarRotacion.Name = "LBLIncrementarRotacion"
        '
        'HSBZoom
        '
        resources.ApplyResources(Me.HSBZoom, "HSBZoom")
        Me.HSBZoom.Minimum = -100
        Me.HSBZoom.Name = "HSBZoom"
        '
        'HSBIterar
        '
        resources.ApplyResources(Me.HSBIterar, "HSBIterar")
        Me.HSBIterar.Maximum = 256
        Me.HSBIterar.Minimum = -256
        Me.HSBIterar.Name = "HSBIterar"
        '
        'LBLZoom
        '
        resources.ApplyResources(Me.LBLZoom, "LBLZoom")
        Me.LBLZoom.Name = "LBLZoom"
        '
        'LBLIterar
        '
        resources.ApplyResources(Me.LBLIterar, "LBLIterar")
        Me.LBLIterar.Name = "LBLIterar"
        '
        'PTrampa
        '
        Me.PTrampa.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PTrampa.Controls.Add(Me.PIntTrampa)
        Me.PTrampa.Controls.Add(Me.LBLIncrementoTYDec)
        Me.PTrampa.Controls.Add(Me.LBLIncrementoTXDec)
        Me.PTrampa.Controls.Add(Me.LBLTamañoTrampaDec)
        resources.ApplyResources(Me.PTrampa, "PTrampa")
        Me.PTrampa.Name = "PTrampa"
        '
        'PIntTrampa
        '
        Me.PIntTrampa.Controls.Add(Me.CHKDesplazarPaletaTrampa)
        Me.PIntTrampa.Controls.Add(Me.HSBDesplazarPaletaTrampa)
        Me.PIntTrampa.Controls.Add(Me.LBLDesplazarPaletaTrampa)
        Me.PIntTrampa.Controls.Add(Me.HSBRotacionTrampa)
        Me.PIntTrampa.Controls.Add(Me.CHKRotacionTrampa)
        Me.PIntTrampa.Controls.Add(Me.LBLRotacionTrampa)
        Me.PIntTrampa.Controls.Add(Me.LBLTrampaOrbital)
        Me.PIntTrampa.Controls.Add(Me.CHKDesplazarTrampa)
        Me.PIntTrampa.Controls.Add(Me.CHKTamañoTrampa)
        Me.PIntTrampa.Controls.Add(Me.CHKOpacidadTrampa)
        Me.PIntTrampa.Controls.Add(Me.LBLOpacidadTrampa)
        Me.PIntTrampa.Controls.Add(Me.HSBOpacidadTrampa)
        Me.PIntTrampa.Controls.Add(Me.LBLIncrementoTY)
        Me.PIntTrampa.Controls.Add(Me.HSBIncrementoTX)
        Me.PIntTrampa.Controls.Add(Me.LBLIncrementoTX)
        Me.PIntTrampa.Controls.Add(Me.HSBIncrementoTY)
        Me.PIntTrampa.Controls.Add(Me.LBLTamañoTrampa)
        Me.PIntTrampa.Controls.Add(Me.HSBTamañoTrampa)
        resources.ApplyResources(Me.PIntTrampa, "PIntTrampa")
        Me.PIntTrampa.Name = "PIntTrampa"
        '
        'CHKDesplazarPaletaTrampa
        '
        resources.ApplyResources(Me.CHKDesplazarPaletaTrampa, "CHKDesplazarPaletaTrampa")
        Me.CHKDesplazarPaletaTrampa.Name = "CHKDesplazarPaletaTrampa"
        Me.CHKDesplazarPaletaTrampa.UseVisualStyleBackColor = True
        '
        'HSBDesplazarPaletaTrampa
        '
        resources.ApplyResources(Me.HSBDesplazarPaletaTrampa, "HSBDesplazarPaletaTrampa")
        Me.HSBDesplazarPaletaTrampa.Maximum = 256
        Me.HSBDesplazarPaletaTrampa.Minimum = -256
        Me.HSBDesplazarPaletaTrampa.Name = "HSBDesplazarPaletaTrampa"
        '
        'LBLDesplazarPaletaTrampa
        '
        resources.ApplyResources(Me.LBLDesplazarPaletaTrampa, "LBLDesplazarPaletaTrampa")
        Me.LBLDesplazarPaletaTrampa.Name = "LBLDesplazarPaletaTrampa"
        '
        'HSBRotacionTrampa
        '
        resources.ApplyResources(Me.HSBRotacionTrampa, "HSBRotacionTrampa")
        Me.HSBRotacionTrampa.Maximum = 36000
        Me.HSBRotacionTrampa.Minimum = -36000
        Me.HSBRotacionTrampa.Name = "HSBRotacionTrampa"
        '
        'CHKRotacionTrampa
        '
        resources.ApplyResources(Me.CHKRotacionTrampa, "CHKRotacionTrampa")
        Me.CHKRotacionTrampa.Name = "CHKRotacionTrampa"
        Me.CHKRotacionTrampa.UseVisualStyleBackColor = True
        '
        'LBLRotacionTrampa
        '
        resources.ApplyResources(Me.LBLRotacionTrampa, "LBLRotacionTrampa")
        Me.LBLRotacionTrampa.Name = "LBLRotacionTrampa"
        '
        'LBLTrampaOrbital
        '
        resources.ApplyResources(Me.LBLTrampaOrbital, "LBLTrampaOrbital")
        Me.LBLTrampaOrbital.Name = "LBLTrampaOrbital"
        '
        'CHKDesplazarTrampa
        '
        resources.ApplyResources(Me.CHKDesplazarTrampa, "CHKDesplazarTrampa")
        Me.CHKDesplazarTrampa.Name = "CHKDesplazarTrampa"
        Me.CHKDesplazarTrampa.UseVisualStyleBackColor = True
        '
        'CHKTamañoTrampa
        '
        resources.ApplyResources(Me.CHKTamañoTrampa, "CHKTamañoTrampa")
        Me.CHKTamañoTrampa.Name = "CHKTamañoTrampa"
        Me.CHKTamañoTrampa.UseVisualStyleBackColor = True
        '
        'CHKOpacidadTrampa
        '
        resources.ApplyResources(Me.CHKOpacidadTrampa, "CHKOpacidadTrampa")
        Me.CHKOpacidadTrampa.Name = "CHKOpacidadTrampa"
        Me.CHKOpacidadTrampa.UseVisualStyleBackColor = True
        '
        'LBLOpacidadTrampa
        '
        resources.ApplyResources(Me.LBLOpacidadTrampa, "LBLOpacidadTrampa")
        Me.LBLOpacidadTrampa.Name = "LBLOpacidadTrampa"
        '
        'HSBOpacidadTrampa
        '
        resources.ApplyResources(Me.HSBOpacidadTrampa, "HSBOpacidadTrampa")
        Me.HSBOpacidadTrampa.LargeChange = 8
        Me.HSBOpacidadTrampa.Maximum = 255
        Me.HSBOpacidadTrampa.Minimum = -255
        Me.HSBOpacidadTrampa.Name = "HSBOpacidadTrampa"
        '
        'LBLIncrementoTY
        '
        resources.ApplyResources(Me.LBLIncrementoTY, "LBLIncrementoTY")
        Me.LBLIncrementoTY.Name = "LBLIncrementoTY"
        '
        'HSBIncrementoTX
        '
        resources.ApplyResources(Me.HSBIncrementoTX, "HSBIncrementoTX")
        Me.HSBIncrementoTX.LargeChange = 1
        Me.HSBIncrementoTX.Maximum = 1000000
        Me.HSBIncrementoTX.Minimum = -1000000
        Me.HSBIncrementoTX.Name = "HSBIncrementoTX"
        '
        'LBLIncrementoTX
        '
        resources.ApplyResources(Me.LBLIncrementoTX, "LBLIncrementoTX")
        Me.LBLIncrementoTX.Name = "LBLIncrementoTX"
        '
        'HSBIncrementoTY
        '
        resources.ApplyResources(Me.HSBIncrementoTY, "HSBIncrementoTY")
        Me.HSBIncrementoTY.LargeChange = 1
        Me.HSBIncrementoTY.Maximum = 1000000
        Me.HSBIncrementoTY.Minimum = -1000000
        Me.HSBIncrementoTY.Name = "HSBIncrementoTY"
        '
        'LBLTamañoTrampa
        '
        resources.ApplyResources(Me.LBLTamañoTrampa, "LBLTamañoTrampa")
        Me.LBLTamañoTrampa.Name = "LBLTamañoTrampa"
        '
        'HSBTamañoTrampa
        '
        resources.ApplyResources(Me.HSBTamañoTrampa, "HSBTamañoTrampa")
        Me.HSBTamañoTrampa.LargeChange = 1
        Me.HSBTamañoTrampa.Maximum = 1000000
        Me.HSBTamañoTrampa.Minimum = -1000000
        Me.HSBTamañoTrampa.Name = "HSBTamañoTrampa"
        '
        'LBLIncrementoTYDec
        '
        resources.ApplyResources(Me.LBLIncrementoTYDec, "LBLIncrementoTYDec")
        Me.LBLIncrementoTYDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoTYDec.Name = "LBLIncrementoTYDec"
        '
        'LBLIncrementoTXDec
        '
        resources.ApplyResources(Me.LBLIncrementoTXDec, "LBLIncrementoTXDec")
        Me.LBLIncrementoTXDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoTXDec.Name = "LBLIncrementoTXDec"
        '
        'LBLTamañoTrampaDec
        '
        resources.ApplyResources(Me.LBLTamañoTrampaDec, "LBLTamañoTrampaDec")
        Me.LBLTamañoTrampaDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLTamañoTrampaDec.Name = "LBLTamañoTrampaDec"
        '
        'RBIncrementoZ
        '
        resources.ApplyResources(Me.RBIncrementoZ, "RBIncrementoZ")
        Me.RBIncrementoZ.Name = "RBIncrementoZ"
        Me.RBIncrementoZ.UseVisualStyleBackColor = False
        '
        'RBIncrementoD
        '
        resources.ApplyResources(Me.RBIncrementoD, "RBIncrementoD")
        Me.RBIncrementoD.Name = "RBIncrementoD"
        Me.RBIncrementoD.UseVisualStyleBackColor = False
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'TXTAclaracion
        '
        Me.TXTAclaracion.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TXTAclaracion, "TXTAclaracion")
        Me.TXTAclaracion.Name = "TXTAclaracion"
        Me.TXTAclaracion.ReadOnly = True
        '
        'RBIncrementoExponente
        '
        resources.ApplyResources(Me.RBIncrementoExponente, "RBIncrementoExponente")
        Me.RBIncrementoExponente.Name = "RBIncrementoExponente"
        Me.RBIncrementoExponente.UseVisualStyleBackColor = False
        '
        'PIncrementoExponente
        '
        Me.PIncrementoExponente.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PIncrementoExponente.Controls.Add(Me.PIntIncrementoExponente)
        Me.PIncrementoExponente.Controls.Add(Me.LBLIncrementoExponenteDec)
        resources.ApplyResources(Me.PIncrementoExponente, "PIncrementoExponente")
        Me.PIncrementoExponente.Name = "PIncrementoExponente"
        '
        'PIntIncrementoExponente
        '
        Me.PIntIncrementoExponente.Controls.Add(Me.LBLExponente)
        Me.PIntIncrementoExponente.Controls.Add(Me.CHKIncrementoExponente)
        Me.PIntIncrementoExponente.Controls.Add(Me.HSBIncrementoExponente)
        Me.PIntIncrementoExponente.Controls.Add(Me.LBLIncrementoExponente)
        resources.ApplyResources(Me.PIntIncrementoExponente, "PIntIncrementoExponente")
        Me.PIntIncrementoExponente.Name = "PIntIncrementoExponente"
        '
        'LBLExponente
        '
        resources.ApplyResources(Me.LBLExponente, "LBLExponente")
        Me.LBLExponente.Name = "LBLExponente"
        '
        'CHKIncrementoExponente
        '
        resources.ApplyResources(Me.CHKIncrementoExponente, "CHKIncrementoExponente")
        Me.CHKIncrementoExponente.Name = "CHKIncrementoExponente"
        Me.CHKIncrementoExponente.UseVisualStyleBackColor = True
        '
        'HSBIncrementoExponente
        '
        resources.ApplyResources(Me.HSBIncrementoExponente, "HSBIncrementoExponente")
        Me.HSBIncrementoExponente.LargeChange = 1
        Me.HSBIncrementoExponente.Maximum = 100000000
        Me.HSBIncrementoExponente.Minimum = -100000000
        Me.HSBIncrementoExponente.Name = "HSBIncrementoExponente"
        '
        'LBLIncrementoExponente
        '
        resources.ApplyResources(Me.LBLIncrementoExponente, "LBLIncrementoExponente")
        Me.LBLIncrementoExponente.Name = "LBLIncrementoExponente"
        '
        'LBLIncrementoExponenteDec
        '
        resources.ApplyResources(Me.LBLIncrementoExponenteDec, "LBLIncrementoExponenteDec")
        Me.LBLIncrementoExponenteDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLIncrementoExponenteDec.Name = "LBLIncrementoExponenteDec"
        '
        'PJuliter
        '
        Me.PJuliter.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PJuliter.Controls.Add(Me.PIntJuliter)
        resources.ApplyResources(Me.PJuliter, "PJuliter")
        Me.PJuliter.Name = "PJuliter"
        '
        'PIntJuliter
        '
        Me.PIntJuliter.Controls.Add(Me.LBLJuliter)
        Me.PIntJuliter.Controls.Add(Me.CHKIncrementoJuliter)
        Me.PIntJuliter.Controls.Add(Me.HSBIncrementoJuliter)
        Me.PIntJuliter.Controls.Add(Me.LBLIncrementoJuliter)
        resources.ApplyResources(Me.PIntJuliter, "PIntJuliter")
        Me.PIntJuliter.Name = "PIntJuliter"
        '
        'LBLJuliter
        '
        resources.ApplyResources(Me.LBLJuliter, "LBLJuliter")
        Me.LBLJuliter.Name = "LBLJuliter"
        '
        'CHKIncrementoJuliter
        '
        resources.ApplyResources(Me.CHKIncrementoJuliter, "CHKIncrementoJuliter")
        Me.CHKIncrementoJuliter.Name = "CHKIncrementoJuliter"
        Me.CHKIncrementoJuliter.UseVisualStyleBackColor = True
        '
        'HSBIncrementoJuliter
        '
        resources.ApplyResources(Me.HSBIncrementoJuliter, "HSBIncrementoJuliter")
        Me.HSBIncrementoJuliter.Maximum = 256
        Me.HSBIncrementoJuliter.Minimum = -256
        Me.HSBIncrementoJuliter.Name = "HSBIncrementoJuliter"
        '
        'LBLIncrementoJuliter
        '
        resources.ApplyResources(Me.LBLIncrementoJuliter, "LBLIncrementoJuliter")
        Me.LBLIncrementoJuliter.Name = "LBLIncrementoJuliter"
        '
        'RBJuliter
        '
        resources.ApplyResources(Me.RBJuliter, "RBJuliter")
        Me.RBJuliter.Name = "RBJuliter"
        Me.RBJuliter.UseVisualStyleBackColor = False
        '
        'FRMTareas
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.RBJuliter)
        Me.Controls.Add(Me.PJuliter)
        Me.Controls.Add(Me.CHKSeleccionarTodo)
        Me.Controls.Add(Me.RBIncrementoExponente)
        Me.Controls.Add(Me.TXTAclaracion)
        Me.Controls.Add(Me.PInfo)
        Me.Controls.Add(Me.RBIncrementoD)
        Me.Controls.Add(Me.RBIncrementoZ)
        Me.Controls.Add(Me.RBTrampa)
        Me.Controls.Add(Me.PTrampa)
        Me.Controls.Add(Me.RBTareasComunes)
        Me.Controls.Add(Me.PTareasComunes)
        Me.Controls.Add(Me.RBIncrementoC)
        Me.Controls.Add(Me.RBIncrementoXY)
        Me.Controls.Add(Me.RBIncrementoR)
        Me.Controls.Add(Me.LBLControlDecimal)
        Me.Controls.Add(Me.CHKDecimal)
        Me.Controls.Add(Me.BTNIniciar)
        Me.Controls.Add(Me.GBDecimal)
        Me.Controls.Add(Me.PIncrementoC)
        Me.Controls.Add(Me.PIncrementoXY)
        Me.Controls.Add(Me.PIncrementoZ)
        Me.Controls.Add(Me.PIncrementoD)
        Me.Controls.Add(Me.PIncrementoR)
        Me.Controls.Add(Me.PIncrementoExponente)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMTareas"
        Me.GBDecimal.ResumeLayout(False)
        Me.GBDecimal.PerformLayout()
        CType(Me.TBDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PIncrementoD.ResumeLayout(False)
        Me.PIncrementoD.PerformLayout()
        Me.PIntIncrementoD.ResumeLayout(False)
        Me.PIntIncrementoD.PerformLayout()
        Me.PIncrementoR.ResumeLayout(False)
        Me.PIncrementoR.PerformLayout()
        Me.PIntIncrementoR.ResumeLayout(False)
        Me.PIntIncrementoR.PerformLayout()
        Me.PIncrementoZ.ResumeLayout(False)
        Me.PIncrementoZ.PerformLayout()
        Me.PIntIncrementoZ.ResumeLayout(False)
        Me.PIntIncrementoZ.PerformLayout()
        Me.PIncrementoXY.ResumeLayout(False)
        Me.PIncrementoXY.PerformLayout()
        Me.PIntIncrementoXY.ResumeLayout(False)
        Me.PIntIncrementoXY.PerformLayout()
        Me.PIncrementoC.ResumeLayout(False)
        Me.PIncrementoC.PerformLayout()
        Me.PIntIncrementoC.ResumeLayout(False)
        Me.PIntIncrementoC.PerformLayout()
        Me.PTareasComunes.ResumeLayout(False)
        Me.PTareasComunes.PerformLayout()
        Me.PIntTareasComunes.ResumeLayout(False)
        Me.PIntTareasComunes.PerformLayout()
        Me.PTrampa.ResumeLayout(False)
        Me.PTrampa.PerformLayout()
        Me.PIntTrampa.ResumeLayout(False)
        Me.PIntTrampa.PerformLayout()
        Me.PIncrementoExponente.ResumeLayout(False)
        Me.PIncrementoExponente.PerformLayout()
        Me.PIntIncrementoExponente.ResumeLayout(False)
        Me.PIntIncrementoExponente.PerformLayout()
        Me.PJuliter.ResumeLayout(False)
        Me.PIntJuliter.ResumeLayout(False)
        Me.PIntJuliter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
