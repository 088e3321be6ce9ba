' Runs an optical-model scattering calculation from a Windows form and displays its results. The
' Load handler fills the option lists and the parameter-box array, then shows the starting values.
' The calculate button reads every input into shared fields and runs the kinematics, potential,
' S-matrix, amplitude and cross-section/polarization stages in order. Only when that chain
' finishes does it enable the output and plot buttons, which read the same shared result arrays
' and so always show the latest run. Output windows are numbered in their titles, and a helper
' finds the highest existing number to decide whether a plot reuses a window or opens a new one.
Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Copies the shared parameter fields into their text boxes and combo boxes. Ksw = 0 shows the
    ''' inputs only; any other value also shows the derived kinematic outputs, which exist only
    ''' after Ready has run.
    ''' </summary>
    Private Sub BParmToText(Ksw As Integer)
        'Parmeters only
        TextBox1.Text = StrF(Pmass)
        TextBox2.Text = StrF(Pzz)
        TextBox3.Text = StrF(Pspin)
        TextBox4.Text = StrF(Tmass)
        TextBox5.Text = StrF(Tzz)
        TextBox6.Text = StrF(Elab)
        ' Builds the reaction label from the element symbols and the masses rounded to whole
        ' numbers; for example, masses 1 and 40 give "...(1) + ...(40)".
        Label12.Text = Elements(Pmass, Pzz) & "(" & Pmass.ToString("0") & ") + " & Elements(Tmass, Tzz) & "(" & Tmass.ToString("0") & ")"
        ' PTextbox holds 21 boxes (indices 0 to 20), so NumParm must not exceed 20, and PTextbox
        ' must be assigned before this runs.
        For J = 0 To NumParm
            PTextbox(J).Text = StrF(PParm(J))
        Next
        TextBox32.Text = StrF(DR)
        TextBox33.Text = StrF(Rmax)
        TextBox35.Text = Lmin.ToString
        TextBox36.Text = Lmax.ToString
        TextBox37.Text = Ldel.ToString
        TextBox38.Text = StrF(THmin)
        TextBox39.Text = StrF(THmax)
        TextBox40.Text = StrF(THdel)

        ' Each index must fall within its list's three items, or the assignment throws.
        ComboBox1.SelectedIndex = KntlE
        ComboBox2.SelectedIndex = KCouType
        ComboBox3.SelectedIndex = KSOType
        ComboBox4.SelectedIndex = KRadType

        If Ksw = 0 Then
            Return
        End If

        'Output Parmeteers
        TextBox7.Text = StrF(Ecm)
        TextBox8.Text = StrF(Fkay)
        TextBox9.Text = StrF(Eta)
        ' Shows the radial step multiplied by Fkay.
        TextBox10.Text = StrF(DR * Fkay)
        TextBox34.Text = NRmax.ToString
    End Sub

    ''' <summary>
    ''' Reads all inputs back into the shared fields, the reverse of BParmToText. Val ignores
    ''' trailing text and gives 0 for text it cannot parse, so bad entries become zero rather than
    ''' errors.
    ''' </summary>
    Private Sub ParmRead()
        'Parameters
        Pmass = Val(TextBox1.Text)
        ' Adding 0.01 before Int keeps a value such as 19.999 from being floored to 19; because
        ' Int floors, 20.5 still gives 20.
        Pzz = Int(Val(TextBox2.Text) + 0.01)
        ' Rounds the spin down to a multiple of one half: 0.5 gives Int(1.01)/2 = 0.5, and 0.7
        ' gives Int(1.41)/2 = 0.5.
        Pspin = Int(Val(TextBox3.Text) * 2 + 0.01) / 2
        Tmass = Val(TextBox4.Text)
        Tzz = Int(Val(TextBox5.Text) + 0.01)
        Elab = Val(TextBox6.Text)
        KntlE = ComboBox1.SelectedIndex

        For J = 0 To NumParm
            PParm(J) = Val(PTextbox(J).Text)
        Next
        KCouType = ComboBox2.SelectedIndex
        KSOType = ComboBox3.SelectedIndex
        KRadType = ComboBox4.SelectedIndex

        DR = Val(TextBox32.Text)
        Rmax = Val(TextBox33.Text)
        Lmin = Val(TextBox35.Text)
        Lmax = Val(TextBox36.Text)
        Ldel = Val(TextBox37.Text)
        THmin = Val(TextBox38.Text)
        THmax = Val(TextBox39.Text)
        THdel = Val(TextBox40.Text)

        If CheckBox1.Checked Then
            blFPotOnly = True
        Else
            blFPotOnly = False
        End If

        ' If none of the three items is checked, KntlNF keeps its previous value; the same holds
        ' for KntlNFPol below.
        If NearFarOffToolStripMenuItem.Checked Then
            KntlNF = 0
        ElseIf NearFarOnType1ToolStripMenuItem.Checked Then
            KntlNF = 1
        ElseIf NearFarOnType2ToolStripMenuItem.Checked Then
            KntlNF = 2
        End If

        If NearFarPolType1ToolStripMenuItem.Checked Then
            KntlNFPol = 1           'Denominator
        ElseIf NearFarPolType2ToolStripMenuItem.Checked Then
            KntlNFPol = 2
        End If

    End Sub

    ''' <summary>
    ''' Order matters here: the combo lists must be filled and PTextbox assigned before InitialValue
    ''' and BParmToText(0), which set SelectedIndex and index into PTextbox.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Renlalor Ver.4.0β"
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D

        With ComboBox1
            .Items.Add("ELab (non-rel.)")
            .Items.Add("ECM  (non-rel.)")
            .Items.Add("TLab (rel. cor.)")
            .SelectedIndex = 0
        End With

        With ComboBox2
            .Items.Add("Point-Sphere")
            .Items.Add("Sphere-Sphere")
            .Items.Add("No Coulomb")
            .SelectedIndex = 0
        End With

        With ComboBox3
            .Items.Add("Thomas")
            .Items.Add("Watson (WSD)")
            .Items.Add("Gauss")
            .SelectedIndex = 0
        End With

        With ComboBox4
            .Items.Add("*Ap^1/3")
            .Items.Add("*(Ap^1/3+At^1/3)")
            .Items.Add("Just Value")
            .SelectedIndex = 0
        End With
        With ComboBox5
            .Items.Add("AbsX/RutX")
            .Items.Add("AbsX")
            .SelectedIndex = 0
        End With

        ' These boxes show derived results and are written only by BParmToText(1).
        TextBox7.ReadOnly = True
        TextBox8.ReadOnly = True
        TextBox9.ReadOnly = True
        TextBox10.ReadOnly = True
        TextBox34.ReadOnly = True

        TextBox21.Enabled = False  '20,R0C

        ' Each box's position in PTextbox matches its parameter index in PParm, so TextBox21 is
        ' parameter 10 and TextBox28 to TextBox31 are parameters 17 to 20.
        PTextbox = {TextBox11, TextBox12, TextBox13, TextBox14, TextBox15, TextBox16, TextBox17, TextBox18, TextBox19, TextBox20, TextBox21,
                     TextBox22, TextBox23, TextBox24, TextBox25, TextBox26, TextBox27, TextBox28, TextBox29, TextBox30, TextBox31}
        ' The output buttons stay disabled until a calculation completes.
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False
        Button5.Enabled = False
        Button6.Enabled = False
        Button7.Enabled = False
        ComboBox5.Enabled = False

        InitialValue()

        BParmToText(0)

        TextBox28.Enabled = False
        TextBox29.Enabled = False
        TextBox30.Enabled = False
        TextBox31.Enabled = False
        CheckBox1.Enabled = False
        CheckBox2.Enabled = False
        ' When checked, every plot request opens a new window instead of adding curves to the
        ' latest one (see FormSearch).
        CheckBox2.Checked = True
        CheckBox3.Enabled = False
        MenuStrip1.ShowItemToolTips = True

        'Near/ Far menu

        NearFarOffToolStripMenuItem.Checked = True
        NearFarOnType1ToolStripMenuItem.Checked = False
        NearFarOnType2ToolStripMenuItem.Checked = False
        ' The three near/far items are meant to be exclusive; ParmRead takes the first checked
        ' one.
        NearFarOffToolStripMenuItem.ToolTipText = "Near/Far計算をしない"
        NearFarOnType1ToolStripMenuItem.ToolTipText = "Near/Far計算をする" & vbCrLf & "FCoulもNear/Far分解して入れる"
        NearFarOnType2ToolStripMenuItem.ToolTipText = "Near/Far計算をする" & vbCrLf & "Nearにのみ FCoulを入れる"

        NearFarPolType1ToolStripMenuItem.Checked = True
        NearFarPolType2ToolStripMenuItem.Checked = False
        NearFarPolType1ToolStripMenuItem.ToolTipText = "Pol(N/F)計算の際、分母は X(total)"
        NearFarPolType2ToolStripMenuItem.ToolTipText = "Pol(N/F)計算の際、分母は各 X(N/F)"

        'Global OP menu
        GOP1ToolStripMenuItem.Text = "Becchetti-Greenlees"
        ' Each tooltip gives the projectile, target mass range and energy range stated for that
        ' global potential.
        GOP1ToolStripMenuItem.ToolTipText = "p-A, n-A: A>40, Elab<50"
        GOP2ToolStripMenuItem.Text = "Watson-Singh-Segel"
        GOP2ToolStripMenuItem.ToolTipText = "p-A, n-A: A= 6Li-16O, 10<=Elab<=50"
        GOP3ToolStripMenuItem.Text = "Menet et al."
        GOP3ToolStripMenuItem.ToolTipText = "p-A, n-A: A= 12C-208Pb, 30<=Elab<=60"
        GOP4ToolStripMenuItem.Text = "Walter-Guss"
        GOP4ToolStripMenuItem.ToolTipText = "p-A, n-A: 54<=A<=208, 10<=Elab<=80"
        GOP5ToolStripMenuItem.Text = "CH89: Varner et al."
        GOP5ToolStripMenuItem.ToolTipText = "p-A, n-A: 40<=A<=209, 10<=Elab<=65"
        GOP6ToolStripMenuItem.Text = "Koning-Delaroche"
        GOP6ToolStripMenuItem.ToolTipText = "p-A, n-A: 24<=A<=209, 0.001<=Elab<=200"
        GOP7ToolStripMenuItem.Text = "Schwandt et al."
        GOP7ToolStripMenuItem.ToolTipText = "p-A: 24<=A<=208, 80<=Elab<=180"
        GOP21ToolStripMenuItem.Text = "Daehnick (DCV L)"
        GOP21ToolStripMenuItem.ToolTipText = "d-A: 27<=A<=238, 11.8<=Elab<=90"
        GOP99ToolStripMenuItem.Text = "About Global OP"
    End Sub

    ''' <summary>
    ''' Runs the full calculation chain. Each checked stage reports failure through Error1, and an
    ''' early exit leaves the output controls disabled while the arrays may hold partial results.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Rmass, FFMM, ZZHCAL As Double
        Dim Ident As Integer
        Dim Error1 As Boolean
        ' These are local work arrays for the amplitude stage; only the shared arrays filled below
        ' survive after the handler ends.
        Dim SigmaL(Ldim) As Double
        Dim FCLR(NTHdim, 2), FCLI(NTHdim, 2) As Double
        Dim PLM(NTHdim, Ldim, Mdim), QLM(NTHdim, Ldim, Mdim) As Double
        Dim FampR(NTHdim, 2, NSdim, NSdim), FampI(NTHdim, 2, NSdim, NSdim) As Double

        ' ReDim without Preserve resizes and zeroes the result arrays on every run, so nothing is
        ' left from the previous calculation, and the outputs stay off until this run succeeds.
        For Each c As Control In {Button2, Button3, Button4, Button5, Button6, Button7, CheckBox2, ComboBox5}
            c.Enabled = False
        Next
        ReDim ThetaD(NTHdim)
        ReDim VVV(NRdim), WWW(NRdim), VCL(NRdim), VVS(NRdim), WWS(NRdim)
        ReDim SmatR(Ldim, NSdim), SmatI(Ldim, NSdim), SMabs(Ldim, NSdim)
        ReDim AXsc(NTHdim, 2), RXsc(NTHdim, 2), RutX(NTHdim, 2)
        ReDim Pol(NTHdim, 2)

        ParmRead()
        ' Ready turns the inputs into derived quantities (Ecm, Fkay, Eta, NRmax, NTHmax, the angle
        ' grid ThetaD and others). Later stages and BParmToText(1) depend on them, so Ready must
        ' run first.
        Ready(Pmass, Tmass, Pzz, Tzz, Pspin, Rmax, DR, Lmax, THmin, THmax, THdel, KntlE,
              Rmass, FFMM, ZZHCAL, Ident, Ldel, Elab, Ecm, Fkay, Eta, NRmax, NTHmax, ThetaD, Error1)
        If Error1 Then Exit Sub

        BParmToText(1)

        'Parameters->Potential
        PotCal(Pmass, Tmass, KRadType, PParm, DR, NRmax, Pspin, Ecm, Lmax, ZZHCAL, KSOType, KCouType, blFPotOn, blFPotOnly,
               DRPfile, NRPfile, VWfile, VVV, WWW, VCL, VVS, WWS, Error1)
        ' PotCal fills the shared potential arrays on a grid of NRmax steps of DR. Scat then turns
        ' those potentials into the S-matrix for partial waves Lmin to Lmax in steps of Ldel.
        If Error1 Then Exit Sub


        '読み込みもあり
        Scat(Pspin, Lmin, Lmax, Ldel, FFMM, Fkay, Ecm, Eta, DR, NRmax, VVV, WWW, VCL, VVS, WWS, SmatR, SmatI, SMabs, Error1)
        If Error1 Then Exit Sub

        'S mat-> Sc Amp
        SctAmp(Pspin, Fkay, Eta, Ident, KntlNF, Lmax, NTHmax, ThetaD,
             SmatR, SmatI, SigmaL, FCLR, FCLI, PLM, QLM, FampR, FampI, ReacX, TotELX)
        ' SctAmp and XscPol report no error. In AXsc, RXsc, RutX and Pol, column 0 holds the total
        ' and columns 1 and 2 hold the near/far parts, which the plot buttons read when KntlNF >
        ' 0.
        XscPol(Pspin, NTHmax, KntlNF, KntlNFPol, FampR, FampI, FCLR, FCLI, AXsc, RXsc, RutX, Pol)

        Button2.Enabled = True
        Button3.Enabled = True
        Button4.Enabled = True
        Button5.Enabled = True
        Button6.Enabled = True
        Button7.Enabled = True
        CheckBox2.Enabled = True
        ComboBox5.Enabled = True

    End Sub

    ''' <summary>
    ''' Always opens a new output window, numbered one above the highest existing window with the
    ''' same title; FirstO and DLG from FormSearch go unused. Button3 and Button4 do the same for
    ''' other results.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim FText = "Output: Potential"
        Dim NFo As Integer
        Dim FirstO As Boolean
        Dim DLG As frmOutput = Nothing
        FormSearch(FText, NFo, FirstO, DLG)
        ' PforR.P selects which result the output form shows.
        Dim NewDLG As New frmOutput(Me, PforR.P)
        NewDLG.Text = FText & " (" & (NFo + 1).ToString & " )"
        NewDLG.BackColor = Button2.BackColor
        NewDLG.Show()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim FText = "Output: S-matrix"
        Dim NFo As Integer
        Dim FirstO As Boolean
        Dim DLG As frmOutput = Nothing
        FormSearch(FText, NFo, FirstO, DLG)
        Dim NewDLG As New frmOutput(Me, PforR.S)
        NewDLG.Text = FText & " (" & (NFo + 1).ToString & " )"
        NewDLG.BackColor = Button3.BackColor
        NewDLG.Show()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim FText = "Output: Xsec/Pol"
        Dim NFo As Integer
        Dim FirstO As Boolean
        Dim DLG As frmOutput = Nothing
        FormSearch(FText, NFo, FirstO, DLG)
        Dim NewDLG As New frmOutput(Me, PforR.R)
        NewDLG.Text = FText & " (" & (NFo + 1).ToString & " )"
        NewDLG.BackColor = Button4.BackColor
        NewDLG.Show()

    End Sub

    ''' <summary>
    ''' Plots the potentials against radius, reusing the most recent window unless FormSearch asks
    ''' for a new one.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim FText = "Plot: Potential"
        Dim NFo As Integer
        Dim FirstO As Boolean
        Dim DLG As frmPlot = Nothing
        Dim RPlot(NRdim) As Double
        FormSearch(FText, NFo, FirstO, DLG)
        If FirstO Then
            'XMIN,XMAX,DELX,YMIN,YMAX, DELY,kplot
            'kplot=1 normal
            'kplot=2 Xmsec log10
            'kplot=3 xlog10 ylinear
            'kplot=4 xlinear ylog10
            'kplot=5 x-y log10
            Dim XMIN = 0.0
            ' DELX is 1, shrinking to 0.5 for a range up to 5 and to 0.1 for a range up to 1.
            Dim XMAX = DR * NRmax
            Dim DELX = 1.0
            Dim YMIN As Double
            Dim YMAX As Double
            Dim DELY As Double
            If XMAX - XMIN <= 5 Then DELX = 0.5
            If XMAX - XMIN <= 1 Then DELX = 0.1

            'YMIN,YMAX, DELY
            Dim Vmax = Math.Max(VVV.Max, Math.Max(WWW.Max, VCL.Max))
            ' Max and Min scan the whole arrays, so any entries past NRmax count as well.
            Dim Vmin = Math.Min(VVV.Min, Math.Min(WWW.Min, VCL.Min))
            Dim Vmaxx = Math.Max(Math.Abs(Vmax), Math.Abs(Vmin))
            If Vmaxx = 0 Then
                YMIN = -50
                YMAX = 20
                DELY = 10
            Else
                Dim VMSCA As Double
                ' Worked example: Vmax 20 and Vmin -48 give Vmaxx 48 and VMSCA 10. YMAX is
                ' Fix(2+1)*10 = 30 and YMIN is Fix(-4.8-1)*10 = -50. Since 80/10 > 5, DELY = 10.
                VMSCA = 10 ^ Fix(Math.Log10(Vmaxx))

                If Vmax = 0.0 Then
                    YMAX = 0.0
                Else
                    ' Adding the sign pushes the limit one scale unit past the value before Fix
                    ' truncates toward zero.
                    YMAX = (Fix(Vmax / VMSCA + Math.Sign(Vmax))) * VMSCA
                End If

                If Vmin = 0.0 Then
                    YMIN = 0.0
                Else
                    YMIN = (Fix(Vmin / VMSCA + Math.Sign(Vmin))) * VMSCA
                End If
                If (YMAX - YMIN) / VMSCA > 5 Then
                    DELY = VMSCA
                Else
                    DELY = VMSCA / 2
                End If
            End If

            Dim ikplot = 1
            Dim NewDLG As New frmPlot(XMIN, XMAX, DELX, YMIN, YMAX, DELY, ikplot)
            NewDLG.Text = FText & " (" & (NFo + 1).ToString & " )"
            NewDLG.BackColor = Button5.BackColor
            DLG = NewDLG
            DLG.Show()
        End If
        ' Axis limits are set only when a window is created; a reused window keeps its existing
        ' limits.
        DLG.Activate()

        For J = 0 To NRmax
            RPlot(J) = J * DR
        Next

        'Data load
        DLG.PlotStore(NRmax, RPlot, VVV, Color.Blue, 2, False)
        DLG.PlotStore(NRmax, RPlot, WWW, Color.Red, 2, False)
        DLG.PlotStore(NRmax, RPlot, VVS, Color.Blue, 1, False)
        DLG.PlotStore(NRmax, RPlot, WWS, Color.Red, 1, False)
        DLG.PlotStore(NRmax, RPlot, VCL, Color.Green, 2, True)

    End Sub

    ''' <summary>
    ''' Plots the cross section on a log scale, either as a ratio to Rutherford (ComboBox5 index 0,
    ''' RXsc) or as absolute values (AXsc).
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim FText = "Plot: X-section"
        Dim NFo As Integer
        Dim FirstO As Boolean
        Dim DLG As frmPlot = Nothing
        Dim PlotAR(NTHdim) As Double
        Dim DataLast As Boolean
        Dim blRutRatio As Boolean
        If ComboBox5.SelectedIndex = 0 Then
            blRutRatio = True
        Else
            blRutRatio = False
        End If
        FormSearch(FText, NFo, FirstO, DLG)
        If FirstO Then
            'XMIN,XMAX,DELX,YMIN,YMAX, DELY,kplot
            'kplot=1 normal
            'kplot=2 Xmsec log10
            'kplot=3 xlog10 ylinear
            'kplot=4 xlinear ylog10
            'kplot=5 x-y log10
            Dim XMIN = ThetaD(0)
            Dim XMAX = ThetaD(NTHmax)
            Dim DELX = 10.0
            ' DELX is 10 degrees, 5 for a range up to 30, and 1 for a range up to 10.
            If XMAX - XMIN <= 30 Then DELX = 5
            If XMAX - XMIN <= 10 Then DELX = 1
            Dim YMIN As Double
            Dim YMAX As Double
            Dim DELY As Double
            'YMIN,YMAX, DELY
            Dim Vmaxx = Double.MinValue
            Dim Vminn = Double.MaxValue
            If blRutRatio Then
                For Jn = 0 To NTHmax
                    Vmaxx = Math.Max(Vmaxx, RXsc(Jn, 0))
                    Vminn = Math.Min(Vminn, RXsc(Jn, 0))
                Next
            Else
                For Jn = 0 To NTHmax
                    Vmaxx = Math.Max(Vmaxx, AXsc(Jn, 0))
                    Vminn = Math.Min(Vminn, AXsc(Jn, 0))
                Next
                ' Caps the absolute maximum at 1e5 so one very large value cannot stretch the log
                ' axis.
                Vmaxx = Math.Min(Vmaxx, 10 ^ 5)
            End If
            ' A log axis needs positive limits, so any zero or negative value falls back to a
            ' fixed range of 0.01 to 10.
            If Vmaxx <= 0.0 Or Vminn <= 0.0 Then
                YMIN = 0.01
                YMAX = 10 ^ 1
                DELY = 1
            Else
                ' Example: a maximum of 3200 gives Int(3.5+1) = 4, so YMAX is 1e4. A minimum of
                ' 0.02 gives Int(-1.7) = -2 because Int floors, so YMIN is 0.01.
                YMAX = 10 ^ Int(Math.Log10(Vmaxx) + 1)
                YMIN = 10 ^ Int(Math.Log10(Vminn))
                DELY = 1
            End If

            Dim ikplot = 2
            Dim NewDLG As New frmPlot(XMIN, XMAX, DELX, YMIN, YMAX, DELY, ikplot)
            NewDLG.Text = FText & " (" & (NFo + 1).ToString & " )"
            NewDLG.BackColor = Button6.BackColor
            DLG = NewDLG
            DLG.Show()
        End If
        DLG.Activate()
        'Data
        'Exp. X-section
        If NExpmax >= 0 And CheckBox3.Checked Then
            ' Experimental points are added only when data exist (NExpmax >= 0) and CheckBox3 is
            ' checked.
            DLG.ExpStore(NExpmax, XExpdata)
        End If

        If blRutRatio Then
            For J = 0 To NTHmax
                PlotAR(J) = RXsc(J, 0)
            Next
        Else
            For J = 0 To NTHmax
                PlotAR(J) = AXsc(J, 0)
            Next
        End If
        ' With near/far off, the total is the only curve and so carries True. Otherwise columns 1
        ' (red) and 2 (blue) follow, and the last of them carries True.
        DataLast = KntlNF <= 0
        ' Nothing for the Color structure gives Color.Empty.
        DLG.PlotStore(NTHmax, ThetaD, PlotAR, Nothing, 2, DataLast)
        If KntlNF > 0 Then  'Near/Far
            If blRutRatio Then
                For J = 0 To NTHmax
                    PlotAR(J) = RXsc(J, 1)
                Next
            Else
                For J = 0 To NTHmax
                    PlotAR(J) = AXsc(J, 1)
                Next
            End If
            DLG.PlotStore(NTHmax, ThetaD, PlotAR, Color.Red, 1, False)

            If blRutRatio Then
                For J = 0 To NTHmax
                    PlotAR(J) = RXsc(J, 2)
                Next
            Else
                For J = 0 To NTHmax
                    PlotAR(J) = AXsc(J, 2)
                Next
            End If

            DLG.PlotStore(NTHmax, ThetaD, PlotAR, Color.Blue, 1, True)
        End If

    End Sub

    ''' <summary>
    ''' Plots polarization on a fixed axis from -1 to 1, with the x axis starting at 0 rather than
    ''' ThetaD(0). Like the cross-section plot, it adds the near/far curves when KntlNF &gt; 0.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim FText = "Plot: Polarization"
        Dim NFo As Integer
        Dim FirstO As Boolean
        Dim DLG As frmPlot = Nothing
        Dim PlotAR(NTHdim) As Double
        Dim DataLast As Boolean
        FormSearch(FText, NFo, FirstO, DLG)
        If FirstO Then
            'XMIN,XMAX,DELX,YMIN,YMAX, DELY,kplot
            'kplot=1 normal
            'kplot=2 Xmsec log10
            'kplot=3 xlog10 ylinear
            'kplot=4 xlinear ylog10
            'kplot=5 x-y log10
            Dim XMIN = 0.0
            Dim XMAX = ThetaD(NTHmax)
            Dim DELX = 10.0
            If XMAX - XMIN <= 30 Then DELX = 5
            If XMAX - XMIN <= 10 Then DELX = 1
            Dim YMIN = -1.0
            Dim YMAX = 1.0
            Dim DELY = 0.1
            Dim ikplot = 1
            Dim NewDLG As New frmPlot(XMIN, XMAX, DELX, YMIN, YMAX, DELY, ikplot)
            NewDLG.Text = FText & " (" & (NFo + 1).ToString & " )"
            NewDLG.BackColor = Button7.BackColor
            DLG = NewDLG
            DLG.Show()
        End If
        DLG.Activate()

        'Data
        'Exp. Pol data
        If NExpmax >= 0 And CheckBox3.Checked Then
            DLG.ExpStore(NExpmax, PExpdata)
        End If

        For J = 0 To NTHmax
            PlotAR(J) = Pol(J, 0)
        Next
        DataLast = KntlNF <= 0
        DLG.PlotStore(NTHmax, ThetaD, PlotAR, Nothing, 2, DataLast)

        If KntlNF > 0 Then  'Near/Far
            For J = 0 To NTHmax
                PlotAR(J) = Pol(J, 1)
            Next
            DLG.PlotStore(NTHmax, ThetaD, PlotAR, Color.Red, 1, False)

            For J = 0 To NTHmax
                PlotAR(J) = Pol(J, 2)
            Next
            DLG.PlotStore(NTHmax, ThetaD, PlotAR, Color.Blue, 1, True)
        End If

    End Sub

    ''' <summary>
    ''' Finds open windows whose title starts with ftext and reads the number between "(" and ")";
    ''' for example, "Plot: Potential (3 )" yields 3. NForm returns the highest number found, or 0,
    ''' and fp that window; fp is left unchanged when nothing matches.
    ''' </summary>
    Private Sub FormSearch(ftext As String, ByRef NForm As Integer, ByRef blFirst As Boolean, ByRef fp As Form)
        'blFirst = True  最初のFrmPlot表示
        NForm = 0
        For Each ff As Form In Application.OpenForms
            Dim fn = ff.Text
            If Strings.Left(fn, ftext.Length) = ftext Then
                fn = Mid(fn, InStr(fn, "(") + 1)
                fn = Strings.Left(fn, InStr(fn, ")") - 1)
                Dim N As Integer = Val(fn)
                If N > NForm Then
                    NForm = N
                    fp = ff
                End If
            End If
        Next

        ' A new window is requested when CheckBox2 forces one or when no matching window exists;
        ' otherwise the caller reuses fp.
        blFirst = False
        If CheckBox2.Checked Then
            blFirst = True
        ElseIf NForm <= 0 Then
            blFirst = True
        End If

    End Sub


End Class
