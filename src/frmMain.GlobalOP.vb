' Fills the shared parameter array PParm from one of several built-in formula sets chosen by
' index, then calls BParmToText. GlobalOP calls ParmRead first, then checks the projectile fields
' against the set's projectile type and checks the energy input mode. Indexes below 20 expect a
' nucleon and higher indexes a deuteron; each failed check shows an OK/Cancel warning. It converts
' between laboratory and centre-of-mass energy, evaluates the chosen set's formulas in target
' mass, target charge and energy into locals, and copies them into PParm. Cancel at any warning
' leaves PParm unchanged; OK goes on with the out-of-range inputs. Dispose releases the designer
' component list before the base form.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Dispose sits in Finally so it still runs if disposing the component list
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
#End Region
#Region " Global Opt "

    Private Sub GlobalOP(ByVal index As Integer)
        Dim V0, R0, a0 As Double               'Real Parameters
        Dim W0, Wr, Wsr, Wp, Wpr, Wpsr As Double   'Imaginary parameters
        Dim Rc As Double
        Dim Rso, aso, Vso0 As Double
        Dim AlphaT As Double
        Dim AlphaC As Double
        Dim Rwso, awso, Wso0 As Double
        Dim Vso As Double

        Dim s As String
        ' ParmRead runs before any of the shared fields Pmass, Pzz, Tmass, Tzz, Elab or KntlE are
        ' tested or used below.
        ParmRead()
        If index < 20 Then
            ' A nucleon is accepted as mass within 0.1 of 1 and charge at most 1.1, so both a
            ' charge of 0 and a charge of 1 pass.
            If (Math.Abs(Pmass - 1) > 0.1) Or (Pzz > 1.1) Then
                s = "Projectile is not NUCLEON." + vbCrLf + "This set is valid ONLY for Nucleon!"
                ' This pattern repeats for every check: Cancel exits before PParm is written,
                ' while OK keeps going with the inputs as they are.
                If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
            End If
        Else
            ' The deuteron check needs mass within 0.1 of 2 and a charge of exactly 1.
            If (Math.Abs(Pmass - 2) > 0.1) Or (Pzz <> 1) Then
                s = "Projectile is not DEUTERON." + vbCrLf + "This set is valid only for Deuteron!"
                If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
            End If
        End If

        ' AlphaT is the cube root of the target mass and scales many of the radius and depth terms
        ' below; for Tmass 208 it is about 5.925.
        AlphaT = Math.Pow(Tmass, 1 / 3)
        Dim Mr As Double
        ' Mr is the reduced mass; for Pmass 1 and Tmass 40 it is 40/41, about 0.9756.
        Mr = (Pmass * Tmass) / (Pmass + Tmass)

        Select Case KntlE
            Case 0
                ' With the example masses, Elab 20 gives Ecm = 20 * 0.9756 / 1, about 19.51.
                Ecm = Elab * Mr / Pmass
            Case 1
                ' In this mode the input value is taken as Ecm, and Elab is recomputed from it so
                ' later formulas that use Elab stay consistent.
                Ecm = Elab
                Elab = (Ecm * Pmass) / Mr
            Case Else
                ' If the user continues past this warning, Ecm and Elab keep whatever values they
                ' already had.
                s = "Einput Type is Relativistic correction." + vbCrLf + _
                "This set is valid ONLY for non-relativistic case!"
                If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
        End Select
        ' AlphaC is (Tmass - 2*Tzz)/Tmass; for Tmass 208 and Tzz 82 it is 44/208, about 0.2115.
        ' Each set adds it with a plus sign for a charged projectile and a minus sign otherwise.
        AlphaC = (Tmass - 2 * Tzz) / Tmass


        ' Each case appends its own validity range to this prefix to build its warning text.
        s = "This set is OK for "
        Select Case index
            Case 1
                If (Tmass <= 40) Or (Elab > 50) Then
                    s = s + "Tmass>40, Elab<50."
                    If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
                End If
                R0 = 1.17
                a0 = 0.75
                Vso0 = 6.2
                Rso = 1.01
                aso = 0.75

                Rwso = Rso
                awso = aso
                Wso0 = 0

                ' Pzz > 0 selects the charged-projectile formulas in every set that branches on
                ' it.
                If Pzz > 0 Then
                    V0 = (54 - 0.32 * Elab) + 0.4 * Tzz / AlphaT + 24 * AlphaC
                    ' The depth is clamped at zero; Elab 10 gives 2.2 - 2.7 = -0.5, so W0 becomes
                    ' 0.
                    W0 = (0.22 * Elab) - 2.7
                    If W0 < 0 Then W0 = 0
                    Wr = 1.32
                    Wsr = 0.51 + 0.7 * AlphaC

                    Wp = (11.8 - 0.25 * Elab) + 12 * AlphaC
                    If Wp < 0 Then Wp = 0

                    Rc = (1.123 * AlphaT + (2.352 / AlphaT) - (2.07 / Tmass)) / AlphaT
                Else
                    V0 = (56.3 - 0.32 * Elab) - 24 * AlphaC
                    W0 = (0.22 * Elab) - 1.56
                    If W0 < 0 Then W0 = 0
                    Wr = 1.26
                    Wsr = 0.58
                    Wp = (13 - 0.25 * Elab) - 12 * AlphaC
                    If Wp < 0 Then Wp = 0
                    Rc = R0

                End If
                Wpr = Wr
                Wpsr = Wsr
                KCouType = 0
                KSOType = 0
                KRadType = 0

            Case 2
                If (Tmass < 6) Or (Tmass > 16) Or (Tzz < 3) Or (Tzz > 8) Or _
                    (Elab < 10) Or (Elab > 50) Then
                    s = s + "6Li-16O target at 10<=Elab<=50."
                    If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
                End If
                ' This set is driven by Ecm rather than Elab, so the Einput mode affects it
                ' through the conversion above.
                R0 = 1.15 - 0.001 * Ecm
                a0 = 0.57
                ' W0 is piecewise in Ecm: Ecm 36 gives 1.15 * 3.3 = 3.795, and any Ecm above 39.3
                ' gives a flat 7.5.
                If Ecm > 39.3 Then
                    W0 = 7.5
                ElseIf Ecm > 32.7 Then
                    W0 = 1.15 * (Ecm - 32.7)
                Else
                    W0 = 0
                End If
                Wr = R0
                Wsr = 0.5
                ' For example, Ecm 10 gives Wp = 6.4, and Ecm 20 gives 9.6 - 1.2 = 8.4.
                If Ecm > 13.8 Then
                    Wp = 9.6 - 0.06 * Ecm
                Else
                    Wp = 0.64 * Ecm
                End If
                Wpr = Wr
                Wpsr = Wsr

                Rc = R0


                Rwso = R0
                awso = a0
                Wso0 = 0

                Rso = R0
                aso = a0
                Vso0 = 5.5
                If Pzz > 0 Then
                    V0 = 60 + 0.4 * Tzz / AlphaT + 27 * AlphaC - 0.3 * Ecm
                    Wp = Wp + 10 * AlphaC
                Else
                    V0 = 60 - 27 * AlphaC - 0.3 * Ecm
                    Wp = Wp - 10 * AlphaC
                End If
                KCouType = 0
                ' This is the only set here that sets KSOType to 1; every other case sets it to 0.
                KSOType = 1
                KRadType = 0
            Case 3
                'For 12C
                If (Tmass < 11.9) Or (Tmass > 208.1) Or (Tzz < 6) Or (Tzz > 82) Or _
                (Elab < 30) Or (Elab > 60) Then
                    s = s + "12C-208Pb target at 30<=Elab<=60."
                    If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
                End If
                R0 = 1.16
                a0 = 0.75
                W0 = 1.2 + 0.09 * Elab
                Wr = 1.37
                Wsr = 0.74 - 0.008 * Elab + 1 * AlphaC
                Wpr = Wr
                Wpsr = Wsr

                Rc = 1.25
                Vso0 = 6.04
                Rso = 1.064
                aso = 0.78

                Rwso = Rso
                awso = aso
                Wso0 = 0
                If Pzz > 0 Then
                    V0 = (49.9 - 0.22 * Elab) + 0.4 * Tzz / AlphaT + 26.4 * AlphaC
                    Wp = (4.2 - 0.05 * Elab) + 15.5 * AlphaC
                    If Wp < 0 Then Wp = 0
                Else
                    V0 = (49.9 - 0.22 * Elab) - 26.4 * AlphaC
                    Wp = (4.2 - 0.05 * Elab) - 15.5 * AlphaC
                    If Wp < 0 Then Wp = 0
                End If
                KCouType = 0
                KSOType = 0
                KRadType = 0
            Case 4
                If (Tmass < 53.9) Or (Tmass > 208.1) Or (Elab < 10) Or (Elab > 80) Then
                    s = s + "54<=A<=208, 10<=Elab<=80."
                    If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
                End If
                Dim Delta, E40 As Double
                R0 = 1.219
                a0 = 0.688
                Wr = 1.38 + 3.76 / Tmass
                Wsr = 0.557 - 0.462 / Math.Sqrt(Tmass)
                Wpr = 1.282
                Wpsr = 0.512
                Rso = 1.103
                aso = 0.56
                Rwso = 1.364
                awso = 0.632

                Rc = R0

                ' Above 40 MeV the energy is replaced by E40 = 40*(1 + ln(Elab/40)), which equals
                ' 40 at Elab 40 and grows more slowly afterwards; Elab 60 gives about 56.2.
                If (Elab <= 40) Then
                    V0 = 52.56 - 0.31 * Elab
                    Vso = 16.5 - 0.081 * Elab
                    Delta = 0.4 * Tzz / AlphaT
                Else
                    E40 = 40 * (1 + Math.Log(Elab / 40))
                    V0 = 52.56 - 0.31 * E40
                    Vso = 16.5 - 0.081 * E40
                    Delta = 0.4 * Tzz / AlphaT * (678 / Elab ^ 2)
                End If
                ' The linear form reaches zero near Elab 6.29, and the clamp after the If catches
                ' any small negative value left by that.
                If Elab <= 6.29 Then
                    W0 = 0
                ElseIf Elab <= 39.4 Then
                    W0 = -0.963 + 0.153 * Elab
                Else
                    W0 = -0.963 + 0.153 * Elab * (1 - 0.33 * Math.Log(Elab / 39.4))
                End If
                If W0 < 0 Then W0 = 0
                Wp = 10.85 - 0.157 * Elab
                Vso0 = 5.767 - 0.015 * Elab
                If Pzz > 0 Then
                    V0 = V0 + Vso * AlphaC + Delta
                    Wp = Wp + 14.94 * AlphaC - 1.3
                    Vso0 = Vso0 - 2 * AlphaC
                Else
                    V0 = V0 - Vso * AlphaC
                    Wp = Wp - 14.94 * AlphaC
                    Vso0 = Vso0 + 2 * AlphaC
                End If
                If Wp < 0 Then Wp = 0
                ' Wso0 here depends only on Elab and takes no charge term.
                Wso0 = 0.791 - 0.018 * Elab
                KCouType = 0
                KSOType = 0
                KRadType = 0
            Case 5
                If (Tmass < 39.9) Or (Tmass > 209.1) Or (Elab < 10) Or (Elab > 65) Then
                    s = s + "40<=A<=209, 10<=Elab<=65."
                    If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
                End If
                Dim RDelta, Elab1, WExp, SC, RcExp As Double
                R0 = 1.25 - 0.225 / AlphaT
                a0 = 0.69
                Wr = 1.33 - 0.42 / AlphaT
                Wsr = 0.69
                Wpr = Wr
                Wpsr = Wsr
                Rso = 1.34 - 1.2 / AlphaT
                aso = 0.63
                Rwso = Rso
                awso = aso
                Rc = 1.24 + 0.12 / AlphaT
                V0 = 52.9
                Vso = 13.1
                RDelta = -0.299
                If Pzz > 0 Then
                    ' Elab1 lowers the effective energy for a charged projectile; Tmass 208 and
                    ' Tzz 82 give Rc about 1.26 and Elab1 = 141.86/7.466, about 19.0.
                    Elab1 = 1.73 * Tzz / (Rc * AlphaT)
                Else
                    Elab1 = 0
                End If
                W0 = 7.8
                ' WExp grows as the effective energy falls; with Elab 40 and the Elab1 above, (35
                ' - 21)/16 = 0.875 gives WExp about 3.40, so W0 = 7.8/3.40, about 2.29.
                WExp = 1 + Math.Exp((35 - (Elab - Elab1)) / 16)
                Wp = 10
                SC = 18
                RcExp = 1 + Math.Exp((Elab - Elab1 - 36) / 37)

                'Central part
                If Pzz > 0 Then
                    V0 = (V0 + Vso * AlphaC + RDelta * (Elab - Elab1))
                    W0 = (W0 / WExp)
                    Wp = (Wp + SC * AlphaC) / RcExp

                Else
                    V0 = (V0 - Vso * AlphaC + RDelta * (Elab - Elab1))
                    W0 = (W0 / WExp)
                    Wp = (Wp - SC * AlphaC) / RcExp

                End If
                Vso0 = 5.9
                Wso0 = 0
                KCouType = 0
                KSOType = 0
                KRadType = 0
            Case 6
                'Proton scattering :ON  Das et al.
                If (Tmass < 23.9) Or (Tmass > 209.1) Or (Elab < 0.001) Or (Elab > 200) Then
                    s = s + "24<=A<=209, 0.001<=Elab<=200."
                    If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
                End If
                Dim VIN, WDEP, DELTW, DELTP, DELTSO, BP, XP As Double
                Dim V1, V2, WS, VE, Elab1, H, GXPH, GHPH As Double
                R0 = 1.3039 - 0.4054 / AlphaT
                a0 = 0.6778 - 0.0001487 * Tmass
                Wr = R0
                Wsr = a0
                ' Wpsr is set inside the charge branch below, not here.
                Wpr = 1.3424 - 0.01585 * AlphaT
                Rso = 1.1854 - 0.647 / AlphaT
                aso = 0.59
                Rwso = Rso
                awso = aso

                'Spin-orbit part
                Rc = 1.198 + 0.697 / AlphaT ^ 2 + 12.994 / AlphaT ^ 5
                VIN = 0.000000007

                WDEP = 73.55 + 0.0795 * Tmass
                DELTW = 0.018 + 0.003802 / (1 + Math.Exp((Tmass - 156) / 8))
                DELTP = 11.5
                Vso = 5.922 + 0.003 * Tmass
                DELTSO = 0.004
                BP = -3.1
                XP = 160
                If Pzz > 0 Then
                    V0 = 59.3 + 21 * AlphaC - 0.024 * Tmass
                    V1 = 0.007067 + 0.00000423 * Tmass
                    V2 = 0.00001729 + 0.00000001136 * Tmass
                    WS = 14.667 + 0.009629 * Tmass
                    Wp = 16 + 16 * AlphaC
                    Wpsr = 0.5187 + 0.0005205 * Tmass
                    VE = -8.4075 + 0.01378 * Tmass
                    Elab1 = 1.73 * Tzz / (Rc * AlphaT)
                Else
                    V0 = 59.3 - 21 * AlphaC - 0.024 * Tmass
                    V1 = 0.007228 - 0.00000148 * Tmass
                    V2 = 0.00001994 - 0.00000002 * Tmass
                    WS = 12.195 + 0.0167 * Tmass
                    Wp = 16 - 16 * AlphaC
                    Wpsr = 0.5446 - 0.0001656 * Tmass
                    VE = -11.2814 + 0.02646 * Tmass
                    Elab1 = 0
                End If
                ' All energy dependence in this set goes through H = Elab - VE; its square and
                ' cube feed the polynomial and the saturating terms.
                H = Elab - VE
                GXPH = H * H
                GHPH = GXPH * H
                ' The second term equals -Elab1 * V0 times the derivative of the first factor with
                ' respect to H, and it vanishes when Elab1 is 0.
                V0 = V0 * (1 - V1 * H + V2 * GXPH - VIN * GHPH) + Elab1 * V0 * (V1 - 2 * V2 * H + 3 * VIN * GXPH)
                ' W0 rises from 0 at H = 0 toward WS as H grows well past WDEP; Wp follows the
                ' same form with DELTP and then decays through exp(-DELTW*H).
                W0 = WS * GXPH / (GXPH + WDEP * WDEP)
                Wp = Wp * GXPH / (GXPH + DELTP * DELTP)
                Wp = Wp * Math.Exp(-DELTW * H)
                ' In this set the value stored in Vso0 and passed to PParm(11) is computed from
                ' Vso.
                Vso0 = Vso * Math.Exp(-DELTSO * H)
                ' BP is negative, so Wso0 is zero or negative in this set.
                Wso0 = BP * GXPH / (GXPH + XP * XP)
                KCouType = 0
                KSOType = 0
                KRadType = 0
            Case 7
                If (Tmass < 23.9) Or (Tmass > 208.1) Or (Pzz = 0) Or _
                (Elab < 80) Or (Elab > 180) Then
                    s = s + "PROTON scattering" + vbCrLf + " on 24<=A<=208 at 80<=Elab<=180."
                    If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
                End If
                'Proton scattering :ON  Avrigeanu & Avrigeanu & Mitu.
                V0 = 105.5 * (1 - 0.1625 * Math.Log(Elab)) + 16.5 * AlphaC
                R0 = 1.125 + 0.001 * Elab
                ' This override replaces the linear radius whenever Elab exceeds 130, unless Tzz
                ' is exactly 20.
                If (Elab > 130) And (Tzz <> 20) Then R0 = 1.255

                a0 = 0.675 + 0.00031 * Elab
                ' The cubic term is measured from Elab 80, so W0 is 6.6 at 80 and rises faster
                ' than linearly above it.
                W0 = 6.6 + 0.0273 * (Elab - 80) + 0.00000387 * Math.Pow(Elab - 80, 3)
                Wr = 1.65 - 0.0024 * Elab
                Wsr = 0.32 + 0.0025 * Elab
                Wp = 0
                Wpr = Wr
                Wpsr = Wsr

                Rc = R0

                ' Math.Log is the natural logarithm, so this depth falls as Elab grows.
                Vso0 = 19 * (1 - 0.166 * Math.Log(Elab)) - 3.75 * AlphaC
                Rso = 0.92 + 0.0305 * AlphaT
                ' The spin-orbit diffuseness falls linearly up to Elab 140 and is held at 0.6
                ' above it.
                If Elab <= 140 Then
                    aso = 0.768 - 0.0012 * Elab
                Else
                    aso = 0.6
                End If
                Wso0 = 7.5 * (1 - 0.248 * Math.Log(Elab))
                Rwso = 0.877 + 0.036 * AlphaT
                awso = 0.62

                KCouType = 0
                KSOType = 0
                KRadType = 0
            Case 21
                'Xu and Pang 1998 for Sn
                If (Tmass < 27) Or (Tmass > 238) Or (Elab < 11.8) Or (Elab > 90) Then
                    s = s + "27<=A<=238, 11.8<=Elab<=90."
                    If MessageBox.Show(s, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then Exit Sub
                End If
                ' fact1 is indexed 1 to 6 only. Nm is target mass minus target charge.
                Dim Nm, larg1, fact1(6) As Double
                Dim EE101, Det1 As Double

                Nm = Tmass - Tzz
                fact1(1) = ((8 - Nm) / 2) ^ 2
                fact1(2) = ((20 - Nm) / 2) ^ 2
                fact1(3) = ((28 - Nm) / 2) ^ 2
                fact1(4) = ((50 - Nm) / 2) ^ 2
                fact1(5) = ((82 - Nm) / 2) ^ 2
                fact1(6) = ((126 - Nm) / 2) ^ 2
                larg1 = 0
                ' Each term is exp(-((k - Nm)/2)^2) for k in 8, 20, 28, 50, 82, 126. The sum is
                ' close to 1 when Nm equals one of them; Nm 70 gives almost 0, and Nm 82 gives
                ' about 1, which lowers Wsr by 0.04.
                For mn As Integer = 1 To 6
                    larg1 = larg1 + Math.Exp(-fact1(mn))
                Next
                'Real parameters
                V0 = 88.5 - 0.26 * Elab + 0.88 * Tzz / AlphaT
                R0 = 1.17
                a0 = 0.709 + 0.0017 * Elab

                EE101 = Math.Exp(-(Elab / 100) ^ 2)
                Det1 = 12.2 + 0.026 * Elab

                ' W0 and Wp split Det1 by EE101, so their sum is always Det1. Elab 50 gives EE101
                ' about 0.779 and Det1 13.5, so W0 is about 2.98 and Wp about 10.51.
                W0 = Det1 * (1 - EE101)

                Wr = 1.325
                Wsr = 0.53 + 0.07 * AlphaT - 0.04 * larg1
                Wp = Det1 * EE101
                Wpr = Wr
                Wpsr = Wsr

                Rc = 1.3
                'Spin-orbit terms
                Vso0 = (7.33 - 0.029 * Elab) / 2
                Rso = 1.07
                aso = 0.66
                Wso0 = 0
                Rwso = Rso
                awso = aso

                KCouType = 0
                KSOType = 0
                KRadType = 0
        End Select
        ' PParm slot 10 is not written here, so it keeps its previous value; slot 11 takes the
        ' spin-orbit depth Vso0.
        PParm(0) = V0
        PParm(1) = R0
        PParm(2) = a0
        PParm(3) = W0
        PParm(4) = Wr
        PParm(5) = Wsr
        PParm(6) = Wp
        PParm(7) = Wpr
        PParm(8) = Wpsr
        PParm(9) = Rc
        PParm(11) = Vso0
        PParm(12) = Rso
        PParm(13) = aso
        PParm(14) = Wso0
        PParm(15) = Rwso
        PParm(16) = awso
        ' BParmToText is called only after every written PParm slot holds the new set's values.
        BParmToText(0)
    End Sub


#End Region

End Class
