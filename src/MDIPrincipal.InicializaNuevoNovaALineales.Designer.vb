Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIPrincipal))
        resources.ApplyResources(Me.SubmenuNuevoNovaMNM, "SubmenuNuevoNovaMNM")
        Me.SubmenuNuevoNovaMNM.Name = "SubmenuNuevoNovaMNM"
        Me.SubmenuNuevoNovaMNM.Tag = "NOVAMNM = 150"
        resources.ApplyResources(Me.SubmenuNuevoNovaJN, "SubmenuNuevoNovaJN")
        Me.SubmenuNuevoNovaJN.Name = "SubmenuNuevoNovaJN"
        Me.SubmenuNuevoNovaJN.Tag = "NOVAJN = 34"
        resources.ApplyResources(Me.SubmenuNuevoNovaJNI, "SubmenuNuevoNovaJNI")
        Me.SubmenuNuevoNovaJNI.Name = "SubmenuNuevoNovaJNI"
        Me.SubmenuNuevoNovaJNI.Tag = "NOVAJNI = 35"
        resources.ApplyResources(Me.SubmenuNuevoNovaJNM, "SubmenuNuevoNovaJNM")
        Me.SubmenuNuevoNovaJNM.Name = "SubmenuNuevoNovaJNM"
        Me.SubmenuNuevoNovaJNM.Tag = "NOVAJNM = 151"
        resources.ApplyResources(Me.SubmenuSubtipoNovaH, "SubmenuSubtipoNovaH")
        Me.SubmenuSubtipoNovaH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoNovaMH, Me.SubmenuNuevoNovaMHI, Me.SubmenuNuevoNovaMHM, Me.SubmenuNuevoNovaJH, Me.SubmenuNuevoNovaJHI, Me.SubmenuNuevoNovaJHM})
        Me.SubmenuSubtipoNovaH.Name = "SubmenuSubtipoNovaH"
        resources.ApplyResources(Me.SubmenuNuevoNovaMH, "SubmenuNuevoNovaMH")
        Me.SubmenuNuevoNovaMH.Name = "SubmenuNuevoNovaMH"
        Me.SubmenuNuevoNovaMH.Tag = "NOVAMH = 36"
        resources.ApplyResources(Me.SubmenuNuevoNovaMHI, "SubmenuNuevoNovaMHI")
        Me.SubmenuNuevoNovaMHI.Name = "SubmenuNuevoNovaMHI"
        Me.SubmenuNuevoNovaMHI.Tag = "NOVAMHI = 37"
        resources.ApplyResources(Me.SubmenuNuevoNovaMHM, "SubmenuNuevoNovaMHM")
        Me.SubmenuNuevoNovaMHM.Name = "SubmenuNuevoNovaMHM"
        Me.SubmenuNuevoNovaMHM.Tag = "NOVAMHM = 152"
        resources.ApplyResources(Me.SubmenuNuevoNovaJH, "SubmenuNuevoNovaJH")
        Me.SubmenuNuevoNovaJH.Name = "SubmenuNuevoNovaJH"
        Me.SubmenuNuevoNovaJH.Tag = "NOVAJH = 38"
        resources.ApplyResources(Me.SubmenuNuevoNovaJHI, "SubmenuNuevoNovaJHI")
        Me.SubmenuNuevoNovaJHI.Name = "SubmenuNuevoNovaJHI"
        Me.SubmenuNuevoNovaJHI.Tag = "NOVAJHI = 39"
        resources.ApplyResources(Me.SubmenuNuevoNovaJHM, "SubmenuNuevoNovaJHM")
        Me.SubmenuNuevoNovaJHM.Name = "SubmenuNuevoNovaJHM"
        Me.SubmenuNuevoNovaJHM.Tag = "NOVAJHM = 153"
        resources.ApplyResources(Me.SubmenuSubtipoNovaHO, "SubmenuSubtipoNovaHO")
        Me.SubmenuSubtipoNovaHO.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoNovaMHO, Me.SubmenuNuevoNovaMHOI, Me.SubmenuNuevoNovaMHOM, Me.SubmenuNuevoNovaJHO, Me.SubmenuNuevoNovaJHOI, Me.SubmenuNuevoNovaJHOM})
        Me.SubmenuSubtipoNovaHO.Name = "SubmenuSubtipoNovaHO"
        resources.ApplyResources(Me.SubmenuNuevoNovaMHO, "SubmenuNuevoNovaMHO")
        Me.SubmenuNuevoNovaMHO.Name = "SubmenuNuevoNovaMHO"
        Me.SubmenuNuevoNovaMHO.Tag = "NOVAMHO = 40"
        resources.ApplyResources(Me.SubmenuNuevoNovaMHOI, "SubmenuNuevoNovaMHOI")
        Me.SubmenuNuevoNovaMHOI.Name = "SubmenuNuevoNovaMHOI"
        Me.SubmenuNuevoNovaMHOI.Tag = "NOVAMHOI = 41"
        resources.ApplyResources(Me.SubmenuNuevoNovaMHOM, "SubmenuNuevoNovaMHOM")
        Me.SubmenuNuevoNovaMHOM.Name = "SubmenuNuevoNovaMHOM"
        Me.SubmenuNuevoNovaMHOM.Tag = "NOVAMHOM = 154"
        resources.ApplyResources(Me.SubmenuNuevoNovaJHO, "SubmenuNuevoNovaJHO")
        Me.SubmenuNuevoNovaJHO.Name = "SubmenuNuevoNovaJHO"
        Me.SubmenuNuevoNovaJHO.Tag = "NOVAJHO = 42"
        resources.ApplyResources(Me.SubmenuNuevoNovaJHOI, "SubmenuNuevoNovaJHOI")
        Me.SubmenuNuevoNovaJHOI.Name = "SubmenuNuevoNovaJHOI"
        Me.SubmenuNuevoNovaJHOI.Tag = "NOVAJHOI = 43"
        resources.ApplyResources(Me.SubmenuNuevoNovaJHOM, "SubmenuNuevoNovaJHOM")
        Me.SubmenuNuevoNovaJHOM.Name = "SubmenuNuevoNovaJHOM"
        Me.SubmenuNuevoNovaJHOM.Tag = "NOVAJHOM = 155"
        resources.ApplyResources(Me.SubmenuSubtipoNovaSC, "SubmenuSubtipoNovaSC")
        Me.SubmenuSubtipoNovaSC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoNovaMSC, Me.SubmenuNuevoNovaMSCI, Me.SubmenuNuevoNovaMSCM, Me.SubmenuNuevoNovaJSC, Me.SubmenuNuevoNovaJSCI, Me.SubmenuNuevoNovaJSCM})
        Me.SubmenuSubtipoNovaSC.Name = "SubmenuSubtipoNovaSC"
        resources.ApplyResources(Me.SubmenuNuevoNovaMSC, "SubmenuNuevoNovaMSC")
        Me.SubmenuNuevoNovaMSC.Name = "SubmenuNuevoNovaMSC"
        Me.SubmenuNuevoNovaMSC.Tag = "NOVAMSC = 44"
        resources.ApplyResources(Me.SubmenuNuevoNovaMSCI, "SubmenuNuevoNovaMSCI")
        Me.SubmenuNuevoNovaMSCI.Name = "SubmenuNuevoNovaMSCI"
        Me.SubmenuNuevoNovaMSCI.Tag = "NOVAMSCI = 45"
        resources.ApplyResources(Me.SubmenuNuevoNovaMSCM, "SubmenuNuevoNovaMSCM")
        Me.SubmenuNuevoNovaMSCM.Name = "SubmenuNuevoNovaMSCM"
        Me.SubmenuNuevoNovaMSCM.Tag = "NOVAMSCM = 156"
        resources.ApplyResources(Me.SubmenuNuevoNovaJSC, "SubmenuNuevoNovaJSC")
        Me.SubmenuNuevoNovaJSC.Name = "SubmenuNuevoNovaJSC"
        Me.SubmenuNuevoNovaJSC.Tag = "NOVAJSC = 46"
        resources.ApplyResources(Me.SubmenuNuevoNovaJSCI, "SubmenuNuevoNovaJSCI")
        Me.SubmenuNuevoNovaJSCI.Name = "SubmenuNuevoNovaJSCI"
        Me.SubmenuNuevoNovaJSCI.Tag = "NOVAJSCI = 47"
        resources.ApplyResources(Me.SubmenuNuevoNovaJSCM, "SubmenuNuevoNovaJSCM")
        Me.SubmenuNuevoNovaJSCM.Name = "SubmenuNuevoNovaJSCM"
        Me.SubmenuNuevoNovaJSCM.Tag = "NOVAJSCM = 157"
        resources.ApplyResources(Me.SubmenuSubtipoNovaW, "SubmenuSubtipoNovaW")
        Me.SubmenuSubtipoNovaW.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoNovaMW, Me.SubmenuNuevoNovaMWI, Me.SubmenuNuevoNovaMWM, Me.SubmenuNuevoNovaJW, Me.SubmenuNuevoNovaJWI, Me.SubmenuNuevoNovaJWM})
        Me.SubmenuSubtipoNovaW.Name = "SubmenuSubtipoNovaW"
        resources.ApplyResources(Me.SubmenuNuevoNovaMW, "SubmenuNuevoNovaMW")
        Me.SubmenuNuevoNovaMW.Name = "SubmenuNuevoNovaMW"
        Me.SubmenuNuevoNovaMW.Tag = "NOVAMW = 48"
        resources.ApplyResources(Me.SubmenuNuevoNovaMWI, "SubmenuNuevoNovaMWI")
        Me.SubmenuNuevoNovaMWI.Name = "SubmenuNuevoNovaMWI"
        Me.SubmenuNuevoNovaMWI.Tag = "NOVAMWI = 49"
        resources.ApplyResources(Me.SubmenuNuevoNovaMWM, "SubmenuNuevoNovaMWM")
        Me.SubmenuNuevoNovaMWM.Name = "SubmenuNuevoNovaMWM"
        Me.SubmenuNuevoNovaMWM.Tag = "NOVAMWM = 158"
        resources.ApplyResources(Me.SubmenuNuevoNovaJW, "SubmenuNuevoNovaJW")
        Me.SubmenuNuevoNovaJW.Name = "SubmenuNuevoNovaJW"
        Me.SubmenuNuevoNovaJW.Tag = "NOVAJW = 50"
        resources.ApplyResources(Me.SubmenuNuevoNovaJWI, "SubmenuNuevoNovaJWI")
        Me.SubmenuNuevoNovaJWI.Name = "SubmenuNuevoNovaJWI"
        Me.SubmenuNuevoNovaJWI.Tag = "NOVAJWI = 51"
        resources.ApplyResources(Me.SubmenuNuevoNovaJWM, "SubmenuNuevoNovaJWM")
        Me.SubmenuNuevoNovaJWM.Name = "SubmenuNuevoNovaJWM"
        Me.SubmenuNuevoNovaJWM.Tag = "NOVAJWM = 159"
        resources.ApplyResources(Me.SubmenuSubtipoNovaC, "SubmenuSubtipoNovaC")
        Me.SubmenuSubtipoNovaC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoNovaMC, Me.SubmenuNuevoNovaMCI, Me.SubmenuNuevoNovaMCM, Me.SubmenuNuevoNovaJC, Me.SubmenuNuevoNovaJCI, Me.SubmenuNuevoNovaJCM})
        Me.SubmenuSubtipoNovaC.Name = "SubmenuSubtipoNovaC"
        resources.ApplyResources(Me.SubmenuNuevoNovaMC, "SubmenuNuevoNovaMC")
        Me.SubmenuNuevoNovaMC.Name = "SubmenuNuevoNovaMC"
        Me.SubmenuNuevoNovaMC.Tag = "NOVAMC = 52"
        resources.ApplyResources(Me.SubmenuNuevoNovaMCI, "SubmenuNuevoNovaMCI")
        Me.SubmenuNuevoNovaMCI.Name = "SubmenuNuevoNovaMCI"
        Me.SubmenuNuevoNovaMCI.Tag = "NOVAMCI = 53"
        resources.ApplyResources(Me.SubmenuNuevoNovaMCM, "SubmenuNuevoNovaMCM")
        Me.SubmenuNuevoNovaMCM.Name = "SubmenuNuevoNovaMCM"
        Me.SubmenuNuevoNovaMCM.Tag = "NOVAMCM = 160"
        resources.ApplyResources(Me.SubmenuNuevoNovaJC, "SubmenuNuevoNovaJC")
        Me.SubmenuNuevoNovaJC.Name = "SubmenuNuevoNovaJC"
        Me.SubmenuNuevoNovaJC.Tag = "NOVAJC = 54"
        resources.ApplyResources(Me.SubmenuNuevoNovaJCI, "SubmenuNuevoNovaJCI")
        Me.SubmenuNuevoNovaJCI.Name = "SubmenuNuevoNovaJCI"
        Me.SubmenuNuevoNovaJCI.Tag = "NOVAJCI = 55"
        resources.ApplyResources(Me.SubmenuNuevoNovaJCM, "SubmenuNuevoNovaJCM")
        Me.SubmenuNuevoNovaJCM.Name = "SubmenuNuevoNovaJCM"
        Me.SubmenuNuevoNovaJCM.Tag = "NOVAJCM = 161"
        resources.ApplyResources(Me.SubmenuTipoIRF, "SubmenuTipoIRF")
        Me.SubmenuTipoIRF.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuSubtipoIRFN, Me.SubmenuSubtipoIRFH, Me.SubmenuSubtipoIRFHO, Me.SubmenuSubtipoIRFSC, Me.SubmenuSubtipoIRFW, Me.SubmenuSubtipoIRFC, Me.SubmenuSubtipoIRFS, Me.SubmenuSubtipoIRFL, Me.SubmenuSubtipoIRFM, Me.SubmenuSubtipoIRFP, Me.SubmenuSubtipoIRFST})
        Me.SubmenuTipoIRF.Name = "SubmenuTipoIRF"
        resources.ApplyResources(Me.SubmenuSubtipoIRFN, "SubmenuSubtipoIRFN")
        Me.SubmenuSubtipoIRFN.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoNewton, Me.SubmenuNuevoNewtonI, Me.SubmenuNuevoNewtonM})
        Me.SubmenuSubtipoIRFN.Name = "SubmenuSubtipoIRFN"
        resources.ApplyResources(Me.SubmenuNuevoNewton, "SubmenuNuevoNewton")
        Me.SubmenuNuevoNewton.Name = "SubmenuNuevoNewton"
        Me.SubmenuNuevoNewton.Tag = "NEWTON = 14"
        resources.ApplyResources(Me.SubmenuNuevoNewtonI, "SubmenuNuevoNewtonI")
        Me.SubmenuNuevoNewtonI.Name = "SubmenuNuevoNewtonI"
        Me.SubmenuNuevoNewtonI.Tag = "NEWTONI = 15"
        resources.ApplyResources(Me.SubmenuNuevoNewtonM, "SubmenuNuevoNewtonM")
        Me.SubmenuNuevoNewtonM.Name = "SubmenuNuevoNewtonM"
        Me.SubmenuNuevoNewtonM.Tag = "NEWTONM = 141"
        resources.ApplyResources(Me.SubmenuSubtipoIRFH, "SubmenuSubtipoIRFH")
        Me.SubmenuSubtipoIRFH.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoHalley, Me.SubmenuNuevoHalleyI, Me.SubmenuNuevoHalleyM})
        Me.SubmenuSubtipoIRFH.Name = "SubmenuSubtipoIRFH"
        resources.ApplyResources(Me.SubmenuNuevoHalley, "SubmenuNuevoHalley")
        Me.SubmenuNuevoHalley.Name = "SubmenuNuevoHalley"
        Me.SubmenuNuevoHalley.Tag = "HALLEY = 16"
        resources.ApplyResources(Me.SubmenuNuevoHalleyI, "SubmenuNuevoHalleyI")
        Me.SubmenuNuevoHalleyI.Name = "SubmenuNuevoHalleyI"
        Me.SubmenuNuevoHalleyI.Tag = "HALLEYI = 17"
        resources.ApplyResources(Me.SubmenuNuevoHalleyM, "SubmenuNuevoHalleyM")
        Me.SubmenuNuevoHalleyM.Name = "SubmenuNuevoHalleyM"
        Me.SubmenuNuevoHalleyM.Tag = "HALLEYM = 142"
        resources.ApplyResources(Me.SubmenuSubtipoIRFHO, "SubmenuSubtipoIRFHO")
        Me.SubmenuSubtipoIRFHO.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoHouseholder, Me.SubmenuNuevoHouseholderI, Me.SubmenuNuevoHouseholderM})
        Me.SubmenuSubtipoIRFHO.Name = "SubmenuSubtipoIRFHO"
        resources.ApplyResources(Me.SubmenuNuevoHouseholder, "SubmenuNuevoHouseholder")
        Me.SubmenuNuevoHouseholder.Name = "SubmenuNuevoHouseholder"
        Me.SubmenuNuevoHouseholder.Tag = "HOUSEHOLDER = 20"
        resources.ApplyResources(Me.SubmenuNuevoHouseholderI, "SubmenuNuevoHouseholderI")
        Me.SubmenuNuevoHouseholderI.Name = "SubmenuNuevoHouseholderI"
        Me.SubmenuNuevoHouseholderI.Tag = "HOUSEHOLDERI = 21"
        resources.ApplyResources(Me.SubmenuNuevoHouseholderM, "SubmenuNuevoHouseholderM")
        Me.SubmenuNuevoHouseholderM.Name = "SubmenuNuevoHouseholderM"
        Me.SubmenuNuevoHouseholderM.Tag = "HOUSEHOLDERM = 144"
        resources.ApplyResources(Me.SubmenuSubtipoIRFSC, "SubmenuSubtipoIRFSC")
        Me.SubmenuSubtipoIRFSC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoSchroder, Me.SubmenuNuevoSchroderI, Me.SubmenuNuevoSchroderM})
        Me.SubmenuSubtipoIRFSC.Name = "SubmenuSubtipoIRFSC"
        resources.ApplyResources(Me.SubmenuNuevoSchroder, "SubmenuNuevoSchroder")
        Me.SubmenuNuevoSchroder.Name = "SubmenuNuevoSchroder"
        Me.SubmenuNuevoSchroder.Tag = "SCHRODER = 22"
        resources.ApplyResources(Me.SubmenuNuevoSchroderI, "SubmenuNuevoSchroderI")
        Me.SubmenuNuevoSchroderI.Name = "SubmenuNuevoSchroderI"
        Me.SubmenuNuevoSchroderI.Tag = "SCHRODERI = 23"
        resources.ApplyResources(Me.SubmenuNuevoSchroderM, "SubmenuNuevoSchroderM")
        Me.SubmenuNuevoSchroderM.Name = "SubmenuNuevoSchroderM"
        Me.SubmenuNuevoSchroderM.Tag = "SCHRODERM = 145"
        resources.ApplyResources(Me.SubmenuSubtipoIRFW, "SubmenuSubtipoIRFW")
        Me.SubmenuSubtipoIRFW.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoWhittaker, Me.SubmenuNuevoWhittakerI, Me.SubmenuNuevoWhittakerM})
        Me.SubmenuSubtipoIRFW.Name = "SubmenuSubtipoIRFW"
        Me.SubmenuSubtipoIRFW.Tag = ""
        resources.ApplyResources(Me.SubmenuNuevoWhittaker, "SubmenuNuevoWhittaker")
        Me.SubmenuNuevoWhittaker.Name = "SubmenuNuevoWhittaker"
        Me.SubmenuNuevoWhittaker.Tag = "WHITTAKER = 28"
        resources.ApplyResources(Me.SubmenuNuevoWhittakerI, "SubmenuNuevoWhittakerI")
        Me.SubmenuNuevoWhittakerI.Name = "SubmenuNuevoWhittakerI"
        Me.SubmenuNuevoWhittakerI.Tag = "WHITTAKERI = 29"
        resources.ApplyResources(Me.SubmenuNuevoWhittakerM, "SubmenuNuevoWhittakerM")
        Me.SubmenuNuevoWhittakerM.Name = "SubmenuNuevoWhittakerM"
        Me.SubmenuNuevoWhittakerM.Tag = "WHITTAKERM = 148"
        resources.ApplyResources(Me.SubmenuSubtipoIRFC, "SubmenuSubtipoIRFC")
        Me.SubmenuSubtipoIRFC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoChebyshev, Me.SubmenuNuevoChebyshevI, Me.SubmenuNuevoChebyshevM})
        Me.SubmenuSubtipoIRFC.Name = "SubmenuSubtipoIRFC"
        resources.ApplyResources(Me.SubmenuNuevoChebyshev, "SubmenuNuevoChebyshev")
        Me.SubmenuNuevoChebyshev.Name = "SubmenuNuevoChebyshev"
        Me.SubmenuNuevoChebyshev.Tag = "CHEBYSHEV = 30"
        resources.ApplyResources(Me.SubmenuNuevoChebyshevI, "SubmenuNuevoChebyshevI")
        Me.SubmenuNuevoChebyshevI.Name = "SubmenuNuevoChebyshevI"
        Me.SubmenuNuevoChebyshevI.Tag = "CHEBYSHEVI = 31"
        resources.ApplyResources(Me.SubmenuNuevoChebyshevM, "SubmenuNuevoChebyshevM")
        Me.SubmenuNuevoChebyshevM.Name = "SubmenuNuevoChebyshevM"
        Me.SubmenuNuevoChebyshevM.Tag = "CHEBYSHEVM = 149"
        resources.ApplyResources(Me.SubmenuSubtipoIRFS, "SubmenuSubtipoIRFS")
        Me.SubmenuSubtipoIRFS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoSecante, Me.SubmenuNuevoSecanteI, Me.SubmenuNuevoSecanteM})
        Me.SubmenuSubtipoIRFS.Name = "SubmenuSubtipoIRFS"
        resources.ApplyResources(Me.SubmenuNuevoSecante, "SubmenuNuevoSecante")
        Me.SubmenuNuevoSecante.Name = "SubmenuNuevoSecante"
        Me.SubmenuNuevoSecante.Tag = "SECANTE = 18"
        resources.ApplyResources(Me.SubmenuNuevoSecanteI, "SubmenuNuevoSecanteI")
        Me.SubmenuNuevoSecanteI.Name = "SubmenuNuevoSecanteI"
        Me.SubmenuNuevoSecanteI.Tag = "SECANTEI = 19"
        resources.ApplyResources(Me.SubmenuNuevoSecanteM, "SubmenuNuevoSecanteM")
        Me.SubmenuNuevoSecanteM.Name = "SubmenuNuevoSecanteM"
        Me.SubmenuNuevoSecanteM.Tag = "SECANTEM = 143"
        resources.ApplyResources(Me.SubmenuSubtipoIRFL, "SubmenuSubtipoIRFL")
        Me.SubmenuSubtipoIRFL.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoLaguerre, Me.SubmenuNuevoLaguerreI, Me.SubmenuNuevoLaguerreM})
        Me.SubmenuSubtipoIRFL.Name = "SubmenuSubtipoIRFL"
        resources.ApplyResources(Me.SubmenuNuevoLaguerre, "SubmenuNuevoLaguerre")
        Me.SubmenuNuevoLaguerre.Name = "SubmenuNuevoLaguerre"
        Me.SubmenuNuevoLaguerre.Tag = "LAGUERRE = 26"
        resources.ApplyResources(Me.SubmenuNuevoLaguerreI, "SubmenuNuevoLaguerreI")
        Me.SubmenuNuevoLaguerreI.Name = "SubmenuNuevoLaguerreI"
        Me.SubmenuNuevoLaguerreI.Tag = "LAGUERREI = 27"
        resources.ApplyResources(Me.SubmenuNuevoLaguerreM, "SubmenuNuevoLaguerreM")
        Me.SubmenuNuevoLaguerreM.Name = "SubmenuNuevoLaguerreM"
        Me.SubmenuNuevoLaguerreM.Tag = "LAGUERREM = 147"
        resources.ApplyResources(Me.SubmenuSubtipoIRFM, "SubmenuSubtipoIRFM")
        Me.SubmenuSubtipoIRFM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoMuller, Me.SubmenuNuevoMullerI, Me.SubmenuNuevoMullerM})
        Me.SubmenuSubtipoIRFM.Name = "SubmenuSubtipoIRFM"
        resources.ApplyResources(Me.SubmenuNuevoMuller, "SubmenuNuevoMuller")
        Me.SubmenuNuevoMuller.Name = "SubmenuNuevoMuller"
        Me.SubmenuNuevoMuller.Tag = "MULLER = 109"
        resources.ApplyResources(Me.SubmenuNuevoMullerI, "SubmenuNuevoMullerI")
        Me.SubmenuNuevoMullerI.Name = "SubmenuNuevoMullerI"
        Me.SubmenuNuevoMullerI.Tag = "MULLERI = 110"
        resources.ApplyResources(Me.SubmenuNuevoMullerM, "SubmenuNuevoMullerM")
        Me.SubmenuNuevoMullerM.Name = "SubmenuNuevoMullerM"
        Me.SubmenuNuevoMullerM.Tag = "MULLERM = 173"
        resources.ApplyResources(Me.SubmenuSubtipoIRFP, "SubmenuSubtipoIRFP")
        Me.SubmenuSubtipoIRFP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoParhalley, Me.SubmenuNuevoParhalleyI, Me.SubmenuNuevoParhalleyM})
        Me.SubmenuSubtipoIRFP.Name = "SubmenuSubtipoIRFP"
        resources.ApplyResources(Me.SubmenuNuevoParhalley, "SubmenuNuevoParhalley")
        Me.SubmenuNuevoParhalley.Name = "SubmenuNuevoParhalley"
        Me.SubmenuNuevoParhalley.Tag = "PARHALLEY = 111"
        resources.ApplyResources(Me.SubmenuNuevoParhalleyI, "SubmenuNuevoParhalleyI")
        Me.SubmenuNuevoParhalleyI.Name = "SubmenuNuevoParhalleyI"
        Me.SubmenuNuevoParhalleyI.Tag = "PARHALLEYI = 112"
        resources.ApplyResources(Me.SubmenuNuevoParhalleyM, "SubmenuNuevoParhalleyM")
        Me.SubmenuNuevoParhalleyM.Name = "SubmenuNuevoParhalleyM"
        Me.SubmenuNuevoParhalleyM.Tag = "PARHALLEYM = 174"
        resources.ApplyResources(Me.SubmenuSubtipoIRFST, "SubmenuSubtipoIRFST")
        Me.SubmenuSubtipoIRFST.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoSteffensen, Me.SubmenuNuevoSteffensenI, Me.SubmenuNuevoSteffensenM})
        Me.SubmenuSubtipoIRFST.Name = "SubmenuSubtipoIRFST"
        resources.ApplyResources(Me.SubmenuNuevoSteffensen, "SubmenuNuevoSteffensen")
        Me.SubmenuNuevoSteffensen.Name = "SubmenuNuevoSteffensen"
        Me.SubmenuNuevoSteffensen.Tag = "STEFFENSEN = 24"
        resources.ApplyResources(Me.SubmenuNuevoSteffensenI, "SubmenuNuevoSteffensenI")
        Me.SubmenuNuevoSteffensenI.Name = "SubmenuNuevoSteffensenI"
        Me.SubmenuNuevoSteffensenI.Tag = "STEFFENSENI = 25"
        resources.ApplyResources(Me.SubmenuNuevoSteffensenM, "SubmenuNuevoSteffensenM")
        Me.SubmenuNuevoSteffensenM.Name = "SubmenuNuevoSteffensenM"
        Me.SubmenuNuevoSteffensenM.Tag = "STEFFENSENM = 146"
        resources.ApplyResources(Me.ToolStripSeparator35, "ToolStripSeparator35")
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        resources.ApplyResources(Me.SubmenuTipoMandelbox2D, "SubmenuTipoMandelbox2D")
        Me.SubmenuTipoMandelbox2D.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoMandelbox2DO, Me.SubmenuNuevoMandelbox2DOA, Me.SubmenuNuevoMandelbox2DOXRay, Me.SubmenuNuevoMandelbox2DOAXRay, Me.ToolStripSeparator13, Me.SubmenuNuevoMandelbox2DR, Me.SubmenuNuevoMandelbox2DRA, Me.SubmenuNuevoMandelbox2DRXRay, Me.SubmenuNuevoMandelbox2DRAXRay, Me.ToolStripSeparator47, Me.SubmenuNuevoMandelbox2DS, Me.SubmenuNuevoMandelbox2DSA, Me.SubmenuNuevoMandelbox2DSXRay, Me.SubmenuNuevoMandelbox2DSAXRay})
        Me.SubmenuTipoMandelbox2D.Name = "SubmenuTipoMandelbox2D"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DO, "SubmenuNuevoMandelbox2DO")
        Me.SubmenuNuevoMandelbox2DO.Name = "SubmenuNuevoMandelbox2DO"
        Me.SubmenuNuevoMandelbox2DO.Tag = "MANDELBOX2DORIGINAL = 68"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DOA, "SubmenuNuevoMandelbox2DOA")
        Me.SubmenuNuevoMandelbox2DOA.Name = "SubmenuNuevoMandelbox2DOA"
        Me.SubmenuNuevoMandelbox2DOA.Tag = "MANDELBOX2DORIGINAL = 68"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DOXRay, "SubmenuNuevoMandelbox2DOXRay")
        Me.SubmenuNuevoMandelbox2DOXRay.Name = "SubmenuNuevoMandelbox2DOXRay"
        Me.SubmenuNuevoMandelbox2DOXRay.Tag = "MANDELBOX2DORIGINALXRAY = 69"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DOAXRay, "SubmenuNuevoMandelbox2DOAXRay")
        Me.SubmenuNuevoMandelbox2DOAXRay.Name = "SubmenuNuevoMandelbox2DOAXRay"
        Me.SubmenuNuevoMandelbox2DOAXRay.Tag = "MANDELBOX2DORIGINALXRAY = 69"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DR, "SubmenuNuevoMandelbox2DR")
        Me.SubmenuNuevoMandelbox2DR.Name = "SubmenuNuevoMandelbox2DR"
        Me.SubmenuNuevoMandelbox2DR.Tag = "MANDELBOX2DROUNDED = 64"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DRA, "SubmenuNuevoMandelbox2DRA")
        Me.SubmenuNuevoMandelbox2DRA.Name = "SubmenuNuevoMandelbox2DRA"
        Me.SubmenuNuevoMandelbox2DRA.Tag = "MANDELBOX2DROUNDED = 64"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DRXRay, "SubmenuNuevoMandelbox2DRXRay")
        Me.SubmenuNuevoMandelbox2DRXRay.Name = "SubmenuNuevoMandelbox2DRXRay"
        Me.SubmenuNuevoMandelbox2DRXRay.Tag = "MANDELBOX2DROUNDEDXRAY = 66"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DRAXRay, "SubmenuNuevoMandelbox2DRAXRay")
        Me.SubmenuNuevoMandelbox2DRAXRay.Name = "SubmenuNuevoMandelbox2DRAXRay"
        Me.SubmenuNuevoMandelbox2DRAXRay.Tag = "MANDELBOX2DROUNDEDXRAY = 66"
        resources.ApplyResources(Me.ToolStripSeparator47, "ToolStripSeparator47")
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DS, "SubmenuNuevoMandelbox2DS")
        Me.SubmenuNuevoMandelbox2DS.Name = "SubmenuNuevoMandelbox2DS"
        Me.SubmenuNuevoMandelbox2DS.Tag = "MANDELBOX2DSQUARED = 65"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DSA, "SubmenuNuevoMandelbox2DSA")
        Me.SubmenuNuevoMandelbox2DSA.Name = "SubmenuNuevoMandelbox2DSA"
        Me.SubmenuNuevoMandelbox2DSA.Tag = "MANDELBOX2DSQUARED = 65"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DSXRay, "SubmenuNuevoMandelbox2DSXRay")
        Me.SubmenuNuevoMandelbox2DSXRay.Name = "SubmenuNuevoMandelbox2DSXRay"
        Me.SubmenuNuevoMandelbox2DSXRay.Tag = "MANDELBOX2DSQUAREDXRAY = 67"
        resources.ApplyResources(Me.SubmenuNuevoMandelbox2DSAXRay, "SubmenuNuevoMandelbox2DSAXRay")
        Me.SubmenuNuevoMandelbox2DSAXRay.Name = "SubmenuNuevoMandelbox2DSAXRay"
        Me.SubmenuNuevoMandelbox2DSAXRay.Tag = "MANDELBOX2DSQUAREDXRAY = 67"
        resources.ApplyResources(Me.ToolStripSeparator46, "ToolStripSeparator46")
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        resources.ApplyResources(Me.SubmenuTipoLyapunov, "SubmenuTipoLyapunov")
        Me.SubmenuTipoLyapunov.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoBifurcacionLyapunovLogistica, Me.SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio, Me.ToolStripSeparator40, Me.SubmenuNuevoBifurcacionLyapunovMandelbrot, Me.SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio})
        Me.SubmenuTipoLyapunov.Name = "SubmenuTipoLyapunov"
        resources.ApplyResources(Me.SubmenuNuevoBifurcacionLyapunovLogistica, "SubmenuNuevoBifurcacionLyapunovLogistica")
        Me.SubmenuNuevoBifurcacionLyapunovLogistica.Name = "SubmenuNuevoBifurcacionLyapunovLogistica"
        Me.SubmenuNuevoBifurcacionLyapunovLogistica.Tag = "BIFLYAPUNOVL = 60"
        resources.ApplyResources(Me.SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio, "SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio")
        Me.SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio.Name = "SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio"
        Me.SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio.Tag = "BIFLYAPUNOVL = 60"
        resources.ApplyResources(Me.ToolStripSeparator40, "ToolStripSeparator40")
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        resources.ApplyResources(Me.SubmenuNuevoBifurcacionLyapunovMandelbrot, "SubmenuNuevoBifurcacionLyapunovMandelbrot")
        Me.SubmenuNuevoBifurcacionLyapunovMandelbrot.Name = "SubmenuNuevoBifurcacionLyapunovMandelbrot"
        Me.SubmenuNuevoBifurcacionLyapunovMandelbrot.Tag = "BIFLYAPUNOVM = 61"
        resources.ApplyResources(Me.SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio, "SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio")
        Me.SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio.Name = "SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio"
        Me.SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio.Tag = "BIFLYAPUNOVM = 61"
        resources.ApplyResources(Me.ToolStripSeparator73, "ToolStripSeparator73")
        Me.ToolStripSeparator73.Name = "ToolStripSeparator73"
        resources.ApplyResources(Me.SubmenuTipoBifurcacion, "SubmenuTipoBifurcacion")
        Me.SubmenuTipoBifurcacion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoBifurcacionLogistica, Me.SubmenuNuevoBifurcacionMandelbrot})
        Me.SubmenuTipoBifurcacion.Name = "SubmenuTipoBifurcacion"
        resources.ApplyResources(Me.SubmenuNuevoBifurcacionLogistica, "SubmenuNuevoBifurcacionLogistica")
        Me.SubmenuNuevoBifurcacionLogistica.Name = "SubmenuNuevoBifurcacionLogistica"
        Me.SubmenuNuevoBifurcacionLogistica.Tag = "BIFLOGISTICA = 59"
        resources.ApplyResources(Me.SubmenuNuevoBifurcacionMandelbrot, "SubmenuNuevoBifurcacionMandelbrot")
        Me.SubmenuNuevoBifurcacionMandelbrot.Name = "SubmenuNuevoBifurcacionMandelbrot"
        Me.SubmenuNuevoBifurcacionMandelbrot.Tag = "BIFMANDELBROT = 58"
        resources.ApplyResources(Me.ToolStripSeparator50, "ToolStripSeparator50")
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        resources.ApplyResources(Me.SubmenuTipoIFS, "SubmenuTipoIFS")
        Me.SubmenuTipoIFS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuSubtipoIFSBiomorfos, Me.SubmenuSubtipoIFSClasicos})
        Me.SubmenuTipoIFS.Name = "SubmenuTipoIFS"
        resources.ApplyResources(Me.SubmenuSubtipoIFSBiomorfos, "SubmenuSubtipoIFSBiomorfos")
        Me.SubmenuSubtipoIFSBiomorfos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoIFSBarnsleyFern, Me.SubmenuNuevoIFSTwig, Me.SubmenuNuevoIFSLeaf, Me.SubmenuNuevoIFSMapleLeaf, Me.SubmenuNuevoIFSArbolCurvaDeLevy, Me.SubmenuNuevoIFSArbolBinarioSimetrico, Me.SubmenuNuevoIFSTree01, Me.SubmenuNuevoIFSTree02, Me.SubmenuNuevoIFSTree03, Me.SubmenuNuevoIFSArbol04, Me.SubmenuNuevoIFSPentadendrite, Me.SubmenuNuevoIFSPentigreeDeMcWorter})
        Me.SubmenuSubtipoIFSBiomorfos.Name = "SubmenuSubtipoIFSBiomorfos"
        resources.ApplyResources(Me.SubmenuNuevoIFSBarnsleyFern, "SubmenuNuevoIFSBarnsleyFern")
        Me.SubmenuNuevoIFSBarnsleyFern.Name = "SubmenuNuevoIFSBarnsleyFern"
        Me.SubmenuNuevoIFSBarnsleyFern.Tag = "IFS_BARNSLEY_FERN = 71"
        resources.ApplyResources(Me.SubmenuNuevoIFSTwig, "SubmenuNuevoIFSTwig")
        Me.SubmenuNuevoIFSTwig.Name = "SubmenuNuevoIFSTwig"
        Me.SubmenuNuevoIFSTwig.Tag = "IFS_TWIG = 88"
        resources.ApplyResources(Me.SubmenuNuevoIFSLeaf, "SubmenuNuevoIFSLeaf")
        Me.SubmenuNuevoIFSLeaf.Name = "SubmenuNuevoIFSLeaf"
        Me.SubmenuNuevoIFSLeaf.Tag = "IFS_LEAF = 87"
        resources.ApplyResources(Me.SubmenuNuevoIFSMapleLeaf, "SubmenuNuevoIFSMapleLeaf")
        Me.SubmenuNuevoIFSMapleLeaf.Name = "SubmenuNuevoIFSMapleLeaf"
        Me.SubmenuNuevoIFSMapleLeaf.Tag = "IFS_MAPLE_LEAF = 86"
        resources.ApplyResources(Me.SubmenuNuevoIFSArbolCurvaDeLevy, "SubmenuNuevoIFSArbolCurvaDeLevy")
        Me.SubmenuNuevoIFSArbolCurvaDeLevy.Name = "SubmenuNuevoIFSArbolCurvaDeLevy"
        Me.SubmenuNuevoIFSArbolCurvaDeLevy.Tag = "IFS_LEVY_CURVE_TREE = 177"
        resources.ApplyResources(Me.SubmenuNuevoIFSArbolBinarioSimetrico, "SubmenuNuevoIFSArbolBinarioSimetrico")
        Me.SubmenuNuevoIFSArbolBinarioSimetrico.Name = "SubmenuNuevoIFSArbolBinarioSimetrico"
        Me.SubmenuNuevoIFSArbolBinarioSimetrico.Tag = "IFS_SYMMETRIC_BINARY_TREE = 128"
        resources.ApplyResources(Me.SubmenuNuevoIFSTree01, "SubmenuNuevoIFSTree01")
        Me.SubmenuNuevoIFSTree01.Name = "SubmenuNuevoIFSTree01"
        Me.SubmenuNuevoIFSTree01.Tag = "IFS_TREE_01 = 83"
        resources.ApplyResources(Me.SubmenuNuevoIFSTree02, "SubmenuNuevoIFSTree02")
        Me.SubmenuNuevoIFSTree02.Name = "SubmenuNuevoIFSTree02"
        Me.SubmenuNuevoIFSTree02.Tag = "IFS_TREE_02 = 84"
        resources.ApplyResources(Me.SubmenuNuevoIFSTree03, "SubmenuNuevoIFSTree03")
        Me.SubmenuNuevoIFSTree03.Name = "SubmenuNuevoIFSTree03"
        Me.SubmenuNuevoIFSTree03.Tag = "IFS_TREE_03 = 85"
        resources.ApplyResources(Me.SubmenuNuevoIFSArbol04, "SubmenuNuevoIFSArbol04")
        Me.SubmenuNuevoIFSArbol04.Name = "SubmenuNuevoIFSArbol04"
        Me.SubmenuNuevoIFSArbol04.Tag = "IFS_TREE_04 = 117"
        resources.ApplyResources(Me.SubmenuNuevoIFSPentadendrite, "SubmenuNuevoIFSPentadendrite")
        Me.SubmenuNuevoIFSPentadendrite.Name = "SubmenuNuevoIFSPentadendrite"
        Me.SubmenuNuevoIFSPentadendrite.Tag = "IFS_PENTADENDRITE = 82"
        resources.ApplyResources(Me.SubmenuNuevoIFSPentigreeDeMcWorter, "SubmenuNuevoIFSPentigreeDeMcWorter")
        Me.SubmenuNuevoIFSPentigreeDeMcWorter.Name = "SubmenuNuevoIFSPentigreeDeMcWorter"
        Me.SubmenuNuevoIFSPentigreeDeMcWorter.Tag = "IFS_MC_WORTER_PENTIGREE = 130"
        resources.ApplyResources(Me.SubmenuSubtipoIFSClasicos, "SubmenuSubtipoIFSClasicos")
        Me.SubmenuSubtipoIFSClasicos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoIFSBarnsleyDragon, Me.SubmenuNuevoIFSHeighwayDragon, Me.SubmenuNuevoIFSDragonDeHeighwayZ2, Me.SubmenuNuevoIFSGoldenDragon, Me.SubmenuNuevoIFSDragonAureoZ2, Me.SubmenuNuevoIFSDragonGemelo, Me.SubmenuNuevoIFSTerdragon, Me.SubmenuNuevoIFSCrabsProcession, Me.SubmenuNuevoIFSRastroDeSerpiente, Me.SubmenuNuevoIFSLevyCurve, Me.SubmenuNuevoIFSDiamanteDeLevy, Me.SubmenuNuevoIFSKochCurve, Me.SubmenuNuevoIFSCopoDeKoch, Me.SubmenuNuevoIFSAnticopoDeKoch, Me.SubmenuNuevoIFSCopoFudge, Me.SubmenuNuevoIFSKiesswetterCurve, Me.SubmenuNuevoIFSSierpinskiTriangle, Me.SubmenuNuevoIFSIteracionesDeSierpinski, Me.SubmenuNuevoIFSAlfombraDeSierpinski, Me.SubmenuNuevoIFSPentagonoDeSierpinski, Me.SubmenuNuevoIFSPentagonosDeDurer, Me.SubmenuNuevoIFSVegetalTapestry, Me.SubmenuNuevoIFSCurvaSpaceFilling, Me.SubmenuNuevoIFSCantorSet})
        Me.SubmenuSubtipoIFSClasicos.Name = "SubmenuSubtipoIFSClasicos"
        resources.ApplyResources(Me.SubmenuNuevoIFSBarnsleyDragon, "SubmenuNuevoIFSBarnsleyDragon")
        Me.SubmenuNuevoIFSBarnsleyDragon.Name = "SubmenuNuevoIFSBarnsleyDragon"
        Me.SubmenuNuevoIFSBarnsleyDragon.Tag = "IFS_BARNSLEY_DRAGON = 72"
        resources.ApplyResources(Me.SubmenuNuevoIFSHeighwayDragon, "SubmenuNuevoIFSHeighwayDragon")
        Me.SubmenuNuevoIFSHeighwayDragon.Name = "SubmenuNuevoIFSHeighwayDragon"
        Me.SubmenuNuevoIFSHeighwayDragon.Tag = "IFS_HEIGHWAY_DRAGON = 73"
        resources.ApplyResources(Me.SubmenuNuevoIFSDragonDeHeighwayZ2, "SubmenuNuevoIFSDragonDeHeighwayZ2")
        Me.SubmenuNuevoIFSDragonDeHeighwayZ2.Name = "SubmenuNuevoIFSDragonDeHeighwayZ2"
        Me.SubmenuNuevoIFSDragonDeHeighwayZ2.Tag = "IFS_Z2_HEIGHWAY_DRAGON = 125"
        resources.ApplyResources(Me.SubmenuNuevoIFSGoldenDragon, "SubmenuNuevoIFSGoldenDragon")
        Me.SubmenuNuevoIFSGoldenDragon.Name = "SubmenuNuevoIFSGoldenDragon"
        Me.SubmenuNuevoIFSGoldenDragon.Tag = "IFS_GOLDEN_DRAGON = 74"
        resources.ApplyResources(Me.SubmenuNuevoIFSDragonAureoZ2, "SubmenuNuevoIFSDragonAureoZ2")
        Me.SubmenuNuevoIFSDragonAureoZ2.Name = "SubmenuNuevoIFSDragonAureoZ2"
        Me.SubmenuNuevoIFSDragonAureoZ2.Tag = "IFS_Z2_GOLDEN_DRAGON = 124"
        resources.ApplyResources(Me.SubmenuNuevoIFSDragonGemelo, "SubmenuNuevoIFSDragonGemelo")
        Me.SubmenuNuevoIFSDragonGemelo.Name = "SubmenuNuevoIFSDragonGemelo"
        Me.SubmenuNuevoIFSDragonGemelo.Tag = "IFS_TWIN_DRAGON = 126"
        resources.ApplyResources(Me.SubmenuNuevoIFSTerdragon, "SubmenuNuevoIFSTerdragon")
        Me.SubmenuNuevoIFSTerdragon.Name = "SubmenuNuevoIFSTerdragon"
        Me.SubmenuNuevoIFSTerdragon.Tag = "IFS_TERDRAGON = 129"
        resources.ApplyResources(Me.SubmenuNuevoIFSCrabsProcession, "SubmenuNuevoIFSCrabsProcession")
        Me.SubmenuNuevoIFSCrabsProcession.Name = "SubmenuNuevoIFSCrabsProcession"
        Me.SubmenuNuevoIFSCrabsProcession.Tag = "IFS_CRABS_PROCESSION = 79"
        resources.ApplyResources(Me.SubmenuNuevoIFSRastroDeSerpiente, "SubmenuNuevoIFSRastroDeSerpiente")
        Me.SubmenuNuevoIFSRastroDeSerpiente.Name = "SubmenuNuevoIFSRastroDeSerpiente"
        Me.SubmenuNuevoIFSRastroDeSerpiente.Tag = "IFS_FLOW_SNAKE = 132"
        resources.ApplyResources(Me.SubmenuNuevoIFSLevyCurve, "SubmenuNuevoIFSLevyCurve")
        Me.SubmenuNuevoIFSLevyCurve.Name = "SubmenuNuevoIFSLevyCurve"
        Me.SubmenuNuevoIFSLevyCurve.Tag = "IFS_LEVY_CURVE = 75"
        resources.ApplyResources(Me.SubmenuNuevoIFSDiamanteDeLevy, "SubmenuNuevoIFSDiamanteDeLevy")
        Me.SubmenuNuevoIFSDiamanteDeLevy.Name = "SubmenuNuevoIFSDiamanteDeLevy"
        Me.SubmenuNuevoIFSDiamanteDeLevy.Tag = "IFS_LEVY_DIAMONDS = 123"
        resources.ApplyResources(Me.SubmenuNuevoIFSKochCurve, "SubmenuNuevoIFSKochCurve")
        Me.SubmenuNuevoIFSKochCurve.Name = "SubmenuNuevoIFSKochCurve"
        Me.SubmenuNuevoIFSKochCurve.Tag = "IFS_KOCH_CURVE = 76"
        resources.ApplyResources(Me.SubmenuNuevoIFSCopoDeKoch, "SubmenuNuevoIFSCopoDeKoch")
        Me.SubmenuNuevoIFSCopoDeKoch.Name = "SubmenuNuevoIFSCopoDeKoch"
        Me.SubmenuNuevoIFSCopoDeKoch.Tag = "IFS_KOCH_SNOWFLAKE = 121"
        resources.ApplyResources(Me.SubmenuNuevoIFSAnticopoDeKoch, "SubmenuNuevoIFSAnticopoDeKoch")
        Me.SubmenuNuevoIFSAnticopoDeKoch.Name = "SubmenuNuevoIFSAnticopoDeKoch"
        Me.SubmenuNuevoIFSAnticopoDeKoch.Tag = "IFS_KOCH_ANTI_SNOWFLAKE = 122"
        resources.ApplyResources(Me.SubmenuNuevoIFSCopoFudge, "SubmenuNuevoIFSCopoFudge")
        Me.SubmenuNuevoIFSCopoFudge.Name = "SubmenuNuevoIFSCopoFudge"
        Me.SubmenuNuevoIFSCopoFudge.Tag = "IFS_FUDGEFLAKE = 131"
        resources.ApplyResources(Me.SubmenuNuevoIFSKiesswetterCurve, "SubmenuNuevoIFSKiesswetterCurve")
        Me.SubmenuNuevoIFSKiesswetterCurve.Name = "SubmenuNuevoIFSKiesswetterCurve"
        Me.SubmenuNuevoIFSKiesswetterCurve.Tag = "IFS_KIESSWETTER_CURVE = 77"
        resources.ApplyResources(Me.SubmenuNuevoIFSSierpinskiTriangle, "SubmenuNuevoIFSSierpinskiTriangle")
        Me.SubmenuNuevoIFSSierpinskiTriangle.Name = "SubmenuNuevoIFSSierpinskiTriangle"
        Me.SubmenuNuevoIFSSierpinskiTriangle.Tag = "IFS_SIERPINSKI_TRIANGLE = 80"
        resources.ApplyResources(Me.SubmenuNuevoIFSIteracionesDeSierpinski, "SubmenuNuevoIFSIteracionesDeSierpinski")
        Me.SubmenuNuevoIFSIteracionesDeSierpinski.Name = "SubmenuNuevoIFSIteracionesDeSierpinski"
        Me.SubmenuNuevoIFSIteracionesDeSierpinski.Tag = "IFS_SIERPINSKI_ITERATIONS = 118"
        resources.ApplyResources(Me.SubmenuNuevoIFSAlfombraDeSierpinski, "SubmenuNuevoIFSAlfombraDeSierpinski")
        Me.SubmenuNuevoIFSAlfombraDeSierpinski.Name = "SubmenuNuevoIFSAlfombraDeSierpinski"
        Me.SubmenuNuevoIFSAlfombraDeSierpinski.Tag = "IFS_SIERPINSKI_CARPET = 119"
        resources.ApplyResources(Me.SubmenuNuevoIFSPentagonoDeSierpinski, "SubmenuNuevoIFSPentagonoDeSierpinski")
        Me.SubmenuNuevoIFSPentagonoDeSierpinski.Name = "SubmenuNuevoIFSPentagonoDeSierpinski"
        Me.SubmenuNuevoIFSPentagonoDeSierpinski.Tag = "IFS_SIERPINSKI_PENTAGON = 120"
        resources.ApplyResources(Me.SubmenuNuevoIFSPentagonosDeDurer, "SubmenuNuevoIFSPentagonosDeDurer")
        Me.SubmenuNuevoIFSPentagonosDeDurer.Name = "SubmenuNuevoIFSPentagonosDeDurer"
        Me.SubmenuNuevoIFSPentagonosDeDurer.Tag = "IFS_DURER_PENTAGONS = 133"
        resources.ApplyResources(Me.SubmenuNuevoIFSVegetalTapestry, "SubmenuNuevoIFSVegetalTapestry")
        Me.SubmenuNuevoIFSVegetalTapestry.Name = "SubmenuNuevoIFSVegetalTapestry"
        Me.SubmenuNuevoIFSVegetalTapestry.Tag = "IFS_VEGETAL_TAPESTRY = 81"
        resources.ApplyResources(Me.SubmenuNuevoIFSCurvaSpaceFilling, "SubmenuNuevoIFSCurvaSpaceFilling")
        Me.SubmenuNuevoIFSCurvaSpaceFilling.Name = "SubmenuNuevoIFSCurvaSpaceFilling"
        Me.SubmenuNuevoIFSCurvaSpaceFilling.Tag = "IFS_SPACE_FILLING_CURVE = 127"
        resources.ApplyResources(Me.SubmenuNuevoIFSCantorSet, "SubmenuNuevoIFSCantorSet")
        Me.SubmenuNuevoIFSCantorSet.Name = "SubmenuNuevoIFSCantorSet"
        Me.SubmenuNuevoIFSCantorSet.Tag = "IFS_CANTOR_SET = 78"
        resources.ApplyResources(Me.ToolStripSeparator36, "ToolStripSeparator36")
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        resources.ApplyResources(Me.SubmenuTipoBuddhabrot, "SubmenuTipoBuddhabrot")
        Me.SubmenuTipoBuddhabrot.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoBuddhabrot, Me.SubmenuNuevoAntibuddhabrot, Me.SubmenuNuevoBuddhabrotHomogeneo, Me.SubmenuNuevoAntibuddhabrotHomogeneo})
        Me.SubmenuTipoBuddhabrot.Name = "SubmenuTipoBuddhabrot"
        resources.ApplyResources(Me.SubmenuNuevoBuddhabrot, "SubmenuNuevoBuddhabrot")
        Me.SubmenuNuevoBuddhabrot.Name = "SubmenuNuevoBuddhabrot"
        Me.SubmenuNuevoBuddhabrot.Tag = "BUDDHABROT = 62"
        resources.ApplyResources(Me.SubmenuNuevoAntibuddhabrot, "SubmenuNuevoAntibuddhabrot")
        Me.SubmenuNuevoAntibuddhabrot.Name = "SubmenuNuevoAntibuddhabrot"
        Me.SubmenuNuevoAntibuddhabrot.Tag = "ANTIBUDDHABROT = 63"
        resources.ApplyResources(Me.SubmenuNuevoBuddhabrotHomogeneo, "SubmenuNuevoBuddhabrotHomogeneo")
        Me.SubmenuNuevoBuddhabrotHomogeneo.Name = "SubmenuNuevoBuddhabrotHomogeneo"
        Me.SubmenuNuevoBuddhabrotHomogeneo.Tag = "BUDDHABROT_HOMOGENEO = 178"
        resources.ApplyResources(Me.SubmenuNuevoAntibuddhabrotHomogeneo, "SubmenuNuevoAntibuddhabrotHomogeneo")
        Me.SubmenuNuevoAntibuddhabrotHomogeneo.Name = "SubmenuNuevoAntibuddhabrotHomogeneo"
        Me.SubmenuNuevoAntibuddhabrotHomogeneo.Tag = "ANTIBUDDHABROT_HOMOGENEO = 179"
        resources.ApplyResources(Me.ToolStripSeparator110, "ToolStripSeparator110")
        Me.ToolStripSeparator110.Name = "ToolStripSeparator110"
        resources.ApplyResources(Me.SubmenuTipoAtractor, "SubmenuTipoAtractor")
        Me.SubmenuTipoAtractor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoAtractorLorenz, Me.SubmenuNuevoAtractorLorenzAleatorio, Me.ToolStripSeparator111, Me.SubmenuNuevoAtractorSimone, Me.SubmenuNuevoAtractorSimoneAleatorio})
        Me.SubmenuTipoAtractor.Name = "SubmenuTipoAtractor"
        resources.ApplyResources(Me.SubmenuNuevoAtractorLorenz, "SubmenuNuevoAtractorLorenz")
        Me.SubmenuNuevoAtractorLorenz.Name = "SubmenuNuevoAtractorLorenz"
        Me.SubmenuNuevoAtractorLorenz.Tag = "LORENZ_ATTRACTOR = 180"
        resources.ApplyResources(Me.SubmenuNuevoAtractorLorenzAleatorio, "SubmenuNuevoAtractorLorenzAleatorio")
        Me.SubmenuNuevoAtractorLorenzAleatorio.Name = "SubmenuNuevoAtractorLorenzAleatorio"
        Me.SubmenuNuevoAtractorLorenzAleatorio.Tag = "LORENZ_ATTRACTOR = 180"
        resources.ApplyResources(Me.ToolStripSeparator111, "ToolStripSeparator111")
        Me.ToolStripSeparator111.Name = "ToolStripSeparator111"
        resources.ApplyResources(Me.SubmenuNuevoAtractorSimone, "SubmenuNuevoAtractorSimone")
        Me.SubmenuNuevoAtractorSimone.Name = "SubmenuNuevoAtractorSimone"
        Me.SubmenuNuevoAtractorSimone.Tag = "SIMONE_ATTRACTOR = 181"
        resources.ApplyResources(Me.SubmenuNuevoAtractorSimoneAleatorio, "SubmenuNuevoAtractorSimoneAleatorio")
        Me.SubmenuNuevoAtractorSimoneAleatorio.Name = "SubmenuNuevoAtractorSimoneAleatorio"
        Me.SubmenuNuevoAtractorSimoneAleatorio.Tag = "SIMONE_ATTRACTOR = 181"
        resources.ApplyResources(Me.ToolStripSeparator74, "ToolStripSeparator74")
        Me.ToolStripSeparator74.Name = "ToolStripSeparator74"
        resources.ApplyResources(Me.SubmenuTipoLineal, "SubmenuTipoLineal")
        Me.SubmenuTipoLineal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesNuevoCurvas, Me.SubmenuLinealesNuevoEspirales, Me.SubmenuLinealesNuevoTriangulos, Me.SubmenuLinealesNuevoCuadrados, Me.SubmenuLinealesNuevoBiomorfos, Me.SubmenuLinealesNuevoTapices, Me.SubmenuLinealesNuevoAleatorios})
        Me.SubmenuTipoLineal.Name = "SubmenuTipoLineal"
        Me.SubmenuTipoLineal.Tag = ""
        resources.ApplyResources(Me.SubmenuLinealesNuevoCurvas, "SubmenuLinealesNuevoCurvas")
        Me.SubmenuLinealesNuevoCurvas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesNuevoCurvas00, Me.SubmenuLinealesNuevoCurvas01, Me.SubmenuLinealesNuevoCurvas02, Me.SubmenuLinealesNuevoCurvas03, Me.SubmenuLinealesNuevoCurvas04, Me.SubmenuLinealesNuevoCurvas05})
        Me.SubmenuLinealesNuevoCurvas.Name = "SubmenuLinealesNuevoCurvas"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCurvas00, "SubmenuLinealesNuevoCurvas00")
        Me.SubmenuLinealesNuevoCurvas00.Name = "SubmenuLinealesNuevoCurvas00"
        Me.SubmenuLinealesNuevoCurvas00.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCurvas01, "SubmenuLinealesNuevoCurvas01")
        Me.SubmenuLinealesNuevoCurvas01.Name = "SubmenuLinealesNuevoCurvas01"
        Me.SubmenuLinealesNuevoCurvas01.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCurvas02, "SubmenuLinealesNuevoCurvas02")
        Me.SubmenuLinealesNuevoCurvas02.Name = "SubmenuLinealesNuevoCurvas02"
        Me.SubmenuLinealesNuevoCurvas02.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCurvas03, "SubmenuLinealesNuevoCurvas03")
        Me.SubmenuLinealesNuevoCurvas03.Name = "SubmenuLinealesNuevoCurvas03"
        Me.SubmenuLinealesNuevoCurvas03.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCurvas04, "SubmenuLinealesNuevoCurvas04")
        Me.SubmenuLinealesNuevoCurvas04.Name = "SubmenuLinealesNuevoCurvas04"
        Me.SubmenuLinealesNuevoCurvas04.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCurvas05, "SubmenuLinealesNuevoCurvas05")
        Me.SubmenuLinealesNuevoCurvas05.Name = "SubmenuLinealesNuevoCurvas05"
        Me.SubmenuLinealesNuevoCurvas05.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoEspirales, "SubmenuLinealesNuevoEspirales")
        Me.SubmenuLinealesNuevoEspirales.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesNuevoEspirales00, Me.SubmenuLinealesNuevoEspirales01})
        Me.SubmenuLinealesNuevoEspirales.Name = "SubmenuLinealesNuevoEspirales"
        resources.ApplyResources(Me.SubmenuLinealesNuevoEspirales00, "SubmenuLinealesNuevoEspirales00")
        Me.SubmenuLinealesNuevoEspirales00.Name = "SubmenuLinealesNuevoEspirales00"
        Me.SubmenuLinealesNuevoEspirales00.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoEspirales01, "SubmenuLinealesNuevoEspirales01")
        Me.SubmenuLinealesNuevoEspirales01.Name = "SubmenuLinealesNuevoEspirales01"
        Me.SubmenuLinealesNuevoEspirales01.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoTriangulos, "SubmenuLinealesNuevoTriangulos")
        Me.SubmenuLinealesNuevoTriangulos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesNuevoTriangulos00, Me.SubmenuLinealesNuevoTriangulos01, Me.SubmenuLinealesNuevoTriangulos02})
        Me.SubmenuLinealesNuevoTriangulos.Name = "SubmenuLinealesNuevoTriangulos"
        resources.ApplyResources(Me.SubmenuLinealesNuevoTriangulos00, "SubmenuLinealesNuevoTriangulos00")
        Me.SubmenuLinealesNuevoTriangulos00.Name = "SubmenuLinealesNuevoTriangulos00"
        Me.SubmenuLinealesNuevoTriangulos00.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoTriangulos01, "SubmenuLinealesNuevoTriangulos01")
        Me.SubmenuLinealesNuevoTriangulos01.Name = "SubmenuLinealesNuevoTriangulos01"
        Me.SubmenuLinealesNuevoTriangulos01.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoTriangulos02, "SubmenuLinealesNuevoTriangulos02")
        Me.SubmenuLinealesNuevoTriangulos02.Name = "SubmenuLinealesNuevoTriangulos02"
        Me.SubmenuLinealesNuevoTriangulos02.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCuadrados, "SubmenuLinealesNuevoCuadrados")
        Me.SubmenuLinealesNuevoCuadrados.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesNuevoCuadrados00, Me.SubmenuLinealesNuevoCuadrados01, Me.SubmenuLinealesNuevoCuadrados02, Me.SubmenuLinealesNuevoCuadrados03, Me.SubmenuLinealesNuevoCuadrados04, Me.SubmenuLinealesNuevoCuadrados05, Me.SubmenuLinealesNuevoCuadrados06, Me.SubmenuLinealesNuevoCuadrados07})
        Me.SubmenuLinealesNuevoCuadrados.Name = "SubmenuLinealesNuevoCuadrados"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCuadrados00, "SubmenuLinealesNuevoCuadrados00")
        Me.SubmenuLinealesNuevoCuadrados00.Name = "SubmenuLinealesNuevoCuadrados00"
        Me.SubmenuLinealesNuevoCuadrados00.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCuadrados01, "SubmenuLinealesNuevoCuadrados01")
        Me.SubmenuLinealesNuevoCuadrados01.Name = "SubmenuLinealesNuevoCuadrados01"
        Me.SubmenuLinealesNuevoCuadrados01.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCuadrados02, "SubmenuLinealesNuevoCuadrados02")
        Me.SubmenuLinealesNuevoCuadrados02.Name = "SubmenuLinealesNuevoCuadrados02"
        Me.SubmenuLinealesNuevoCuadrados02.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCuadrados03, "SubmenuLinealesNuevoCuadrados03")
        Me.SubmenuLinealesNuevoCuadrados03.Name = "SubmenuLinealesNuevoCuadrados03"
        Me.SubmenuLinealesNuevoCuadrados03.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCuadrados04, "SubmenuLinealesNuevoCuadrados04")
        Me.SubmenuLinealesNuevoCuadrados04.Name = "SubmenuLinealesNuevoCuadrados04"
        Me.SubmenuLinealesNuevoCuadrados04.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCuadrados05, "SubmenuLinealesNuevoCuadrados05")
        Me.SubmenuLinealesNuevoCuadrados05.Name = "SubmenuLinealesNuevoCuadrados05"
        Me.SubmenuLinealesNuevoCuadrados05.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCuadrados06, "SubmenuLinealesNuevoCuadrados06")
        Me.SubmenuLinealesNuevoCuadrados06.Name = "SubmenuLinealesNuevoCuadrados06"
        Me.SubmenuLinealesNuevoCuadrados06.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoCuadrados07, "SubmenuLinealesNuevoCuadrados07")
        Me.SubmenuLinealesNuevoCuadrados07.Name = "SubmenuLinealesNuevoCuadrados07"
        Me.SubmenuLinealesNuevoCuadrados07.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoBiomorfos, "SubmenuLinealesNuevoBiomorfos")
        Me.SubmenuLinealesNuevoBiomorfos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesNuevoBiomorfos00, Me.SubmenuLinealesNuevoBiomorfos01, Me.SubmenuLinealesNuevoBiomorfos02, Me.SubmenuLinealesNuevoBiomorfos03, Me.SubmenuLinealesNuevoBiomorfos04, Me.SubmenuLinealesNuevoBiomorfos05, Me.SubmenuLinealesNuevoBiomorfos06})
        Me.SubmenuLinealesNuevoBiomorfos.Name = "SubmenuLinealesNuevoBiomorfos"
        resources.ApplyResources(Me.SubmenuLinealesNuevoBiomorfos00, "SubmenuLinealesNuevoBiomorfos00")
        Me.SubmenuLinealesNuevoBiomorfos00.Name = "SubmenuLinealesNuevoBiomorfos00"
        Me.SubmenuLinealesNuevoBiomorfos00.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoBiomorfos01, "SubmenuLinealesNuevoBiomorfos01")
        Me.SubmenuLinealesNuevoBiomorfos01.Name = "SubmenuLinealesNuevoBiomorfos01"
        Me.SubmenuLinealesNuevoBiomorfos01.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoBiomorfos02, "SubmenuLinealesNuevoBiomorfos02")
        Me.SubmenuLinealesNuevoBiomorfos02.Name = "SubmenuLinealesNuevoBiomorfos02"
        Me.SubmenuLinealesNuevoBiomorfos02.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoBiomorfos03, "SubmenuLinealesNuevoBiomorfos03")
        Me.SubmenuLinealesNuevoBiomorfos03.Name = "SubmenuLinealesNuevoBiomorfos03"
        Me.SubmenuLinealesNuevoBiomorfos03.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoBiomorfos04, "SubmenuLinealesNuevoBiomorfos04")
        Me.SubmenuLinealesNuevoBiomorfos04.Name = "SubmenuLinealesNuevoBiomorfos04"
        Me.SubmenuLinealesNuevoBiomorfos04.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoBiomorfos05, "SubmenuLinealesNuevoBiomorfos05")
        Me.SubmenuLinealesNuevoBiomorfos05.Name = "SubmenuLinealesNuevoBiomorfos05"
        Me.SubmenuLinealesNuevoBiomorfos05.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoBiomorfos06, "SubmenuLinealesNuevoBiomorfos06")
        Me.SubmenuLinealesNuevoBiomorfos06.Name = "SubmenuLinealesNuevoBiomorfos06"
        Me.SubmenuLinealesNuevoBiomorfos06.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoTapices, "SubmenuLinealesNuevoTapices")
        Me.SubmenuLinealesNuevoTapices.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesNuevoTapices00})
        Me.SubmenuLinealesNuevoTapices.Name = "SubmenuLinealesNuevoTapices"
        resources.ApplyResources(Me.SubmenuLinealesNuevoTapices00, "SubmenuLinealesNuevoTapices00")
        Me.SubmenuLinealesNuevoTapices00.Name = "SubmenuLinealesNuevoTapices00"
        Me.SubmenuLinealesNuevoTapices00.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoAleatorios, "SubmenuLinealesNuevoAleatorios")
        Me.SubmenuLinealesNuevoAleatorios.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesNuevoAleatorios00, Me.SubmenuLinealesNuevoAleatorios01, Me.SubmenuLinealesNuevoAleatorios02, Me.SubmenuLinealesNuevoAleatorios03, Me.SubmenuLinealesNuevoAleatorios04, Me.SubmenuLinealesNuevoAleatorios05})
        Me.SubmenuLinealesNuevoAleatorios.Name = "SubmenuLinealesNuevoAleatorios"
        resources.ApplyResources(Me.SubmenuLinealesNuevoAleatorios00, "SubmenuLinealesNuevoAleatorios00")
        Me.SubmenuLinealesNuevoAleatorios00.Name = "SubmenuLinealesNuevoAleatorios00"
        Me.SubmenuLinealesNuevoAleatorios00.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoAleatorios01, "SubmenuLinealesNuevoAleatorios01")
        Me.SubmenuLinealesNuevoAleatorios01.Name = "SubmenuLinealesNuevoAleatorios01"
        Me.SubmenuLinealesNuevoAleatorios01.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoAleatorios02, "SubmenuLinealesNuevoAleatorios02")
        Me.SubmenuLinealesNuevoAleatorios02.Name = "SubmenuLinealesNuevoAleatorios02"
        Me.SubmenuLinealesNuevoAleatorios02.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoAleatorios03, "SubmenuLinealesNuevoAleatorios03")
        Me.SubmenuLinealesNuevoAleatorios03.Name = "SubmenuLinealesNuevoAleatorios03"
        Me.SubmenuLinealesNuevoAleatorios03.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoAleatorios04, "SubmenuLinealesNuevoAleatorios04")
        Me.SubmenuLinealesNuevoAleatorios04.Name = "SubmenuLinealesNuevoAleatorios04"
        Me.SubmenuLinealesNuevoAleatorios04.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.SubmenuLinealesNuevoAleatorios05, "SubmenuLinealesNuevoAleatorios05")
        Me.SubmenuLinealesNuevoAleatorios05.Name = "SubmenuLinealesNuevoAleatorios05"
    End Sub
End Class
