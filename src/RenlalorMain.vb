''' <summary>
''' Holds the global array limits, file names and plot colours kept in renlalor.ini, plus the
''' numeric chain of an elastic-scattering calculation with complex central and spin-orbit
''' potentials. Main loads the ini into the public fields, sizes and fills FacLog, runs frmMain, and
''' saves the fields again when the form closes. Ready's kinematics and grid sizes feed PotCal,
''' whose radial potential arrays feed Scat. Scat calls FoxGdw once per partial wave and spin
''' channel to get S-matrix elements; SctAmp turns those into amplitudes and integrated cross
''' sections, and XscPol turns the amplitudes into angular cross sections and polarization. The
''' physics routines share only the dimension fields, and each reports a failed check or a user's
''' refusal to continue through its ByRef blErrChk flag.
''' </summary>
Module RenlalorMain
    Public Const strVersion As String = "Ver.4.0β"

    ''' <summary>
    ''' Folder of the running assembly. IniRead and IniWrite both use renlalor.ini in this folder,
    ''' and it is the default for the potential and experimental-data file names.
    ''' </summary>
    Public AppPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    ''' <summary>
    ''' Ten entries, 0 to 9. IniRead sets the defaults and then lets keys "0" to "9" of the [Color]
    ''' section replace them; IniWrite saves all ten in quotes.
    ''' </summary>
    Public ColorName(9) As String '作図用.色名を5文字以内の英数字または色名の番号を入力してください
    ''' <summary>
    ''' Upper index of FacLog. Main sizes FacLog only after IniRead, so a value from the ini takes
    ''' effect; the remark IniWrite stores suggests keeping it above three times Lmax.
    ''' </summary>
    Public LmaxFacLog As Integer

    ''' <summary>
    ''' Ready rejects a run whose NRmax+3 exceeds this value, and FoxGdw sizes its work arrays
    ''' 0..NRdim.
    ''' </summary>
    Public NRdim As Integer       '最大メッシュ数
    Public NSdim As Integer       'スピン空間の基底数は,個々オンの入射スピンの物質では常に2, スピン-0ボソン入射の物質ではスピン変数ノクは無いので,1でよい
    ''' <summary>
    ''' Scat sizes its four arrays from CoulFn as 0..Ldim, and Ready rejects any Lmax above this
    ''' value.
    ''' </summary>
    Public Ldim As Integer        '部分波のトータル角運動量 l の分割数.曲線を描くときに使用.L=0～Ldimの描画
    Public Mdim As Integer        '入射粒子スピンの z 成分数 m_s の分割数+1=スピン空間の基底数.
    Public NTHdim As Integer      '角度分布の分割数THdim=180に対して(THmax-THmin)/THdel
    Public NExpdim As Integer
    ''' <summary>
    ''' Sized 0..LmaxFacLog in Main just before RenlalorSub.CalFacLog is called.
    ''' </summary>
    Public FacLog() As Double


    Public FPotName As String   '入力ポテンシャルファイル
    Public FExpName As String   '入力実験データファイル
    Public FParaName As String   '入力パラメータファイル

    Public Sub Main()
        ' Numbers are shown and saved with "." as the decimal point, the only one that Val reads.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        IniRead()
        ' IniRead must run first because LmaxFacLog can come from the ini, and the array has to
        ' exist before CalFacLog is called.
        ReDim FacLog(LmaxFacLog)
        Call RenlalorSub.CalFacLog()

        Application.Run(New frmMain)
        ' Runs only after Application.Run returns, that is after frmMain closes, so values changed
        ' during the session are saved for the next start.
        IniWrite()

    End Sub
    ''' <summary>
    ''' Defaults are assigned first and kept when the ini is missing. Otherwise each key that
    ''' returns non-empty text overrides its default, and absent keys leave the default in place.
    ''' </summary>
    Private Sub IniRead()
        Dim inifile As String
        inifile = AppPath & "\renlalor.ini"

        '------------- Set the default values --------------
        NRdim = 530
        NSdim = 2
        Ldim = 150
        Mdim = 5
        NTHdim = 240
        NExpdim = 100
        LmaxFacLog = 500
        FPotName = AppPath
        FExpName = AppPath

        ColorName(0) = "Black"
        ColorName(1) = "Red"
        ColorName(2) = "Blue"
        ColorName(3) = "Green"
        ColorName(4) = "Magenta"
        ColorName(5) = "SkyBlue"
        ColorName(6) = "DarkOrange"
        ColorName(7) = "Lime"
        ColorName(8) = "Brown"
        ColorName(9) = "Silver"
        '-------------------------------------------------
        If System.IO.File.Exists(inifile) = False Then Exit Sub

        Dim st As String
        st = RenlalorSub.GetIniString("Dimension", "NRdim", inifile)
        ' Val reads only the leading number, so text after it, such as the " ; >= Rmax/dR +3"
        ' remark IniWrite appends, does not change the result. Int then truncates, and the added
        ' 0.01 keeps a value stored as 529.9999 from dropping to 529. Text with no leading number
        ' gives 0.
        If st <> "" Then NRdim = Int(Val(st) + 0.01)
        st = RenlalorSub.GetIniString("Dimension", "NSdim", inifile)
        If st <> "" Then NSdim = Int(Val(st) + 0.01)
        st = RenlalorSub.GetIniString("Dimension", "Ldim", inifile)
        If st <> "" Then Ldim = Int(Val(st) + 0.01)
        st = RenlalorSub.GetIniString("Dimension", "Mdim", inifile)
        If st <> "" Then Mdim = Int(Val(st) + 0.01)
        st = RenlalorSub.GetIniString("Dimension", "NTHdim", inifile)
        If st <> "" Then NTHdim = Int(Val(st) + 0.01)
        st = RenlalorSub.GetIniString("Dimension", "NExpdim", inifile)
        If st <> "" Then NExpdim = Int(Val(st) + 0.01)
        st = RenlalorSub.GetIniString("Dimension", "LmaxFacLog", inifile)
        If st <> "" Then LmaxFacLog = Int(Val(st) + 0.01)

        st = RenlalorSub.GetIniString("File", "Potential", inifile)
        ' Trim removes only the double quotes at either end, which IniWrite puts around each path.
        If st <> "" Then FPotName = st.Trim(""""c)
        st = RenlalorSub.GetIniString("File", "Exp Data", inifile)
        If st <> "" Then FExpName = st.Trim(""""c)
        st = RenlalorSub.GetIniString("File", "Parameters", inifile)
        If st <> "" Then FParaName = st.Trim(""""c)

        ' N is declared by the For loop itself; the key names are the index digits "0" to "9".
        For N = 0 To ColorName.Length - 1
            st = RenlalorSub.GetIniString("Color", N.ToString, inifile)
            If st <> "" Then ColorName(N) = st.Trim(""""c)
        Next N

    End Sub

    ''' <summary>
    ''' Rewrites every setting on exit, each followed by " ; " and a remark. For the dimension keys,
    ''' the remark records the sizing rule that Ready enforces or that the arrays need.
    ''' </summary>
    Private Sub IniWrite()
        Dim inifile As String
        inifile = AppPath & "\renlalor.ini"

        ' An empty file is created first so that the writes below update an existing file.
        If System.IO.File.Exists(inifile) = False Then
            System.IO.File.CreateText(inifile).Dispose()
        End If

        RenlalorSub.WriteIniString("Renlalor", "Version", strVersion & " ; Version", inifile)
        ' Main sets the invariant culture, so the "/" and ":" separators in this format come out
        ' literally.
        RenlalorSub.WriteIniString("Renlalor", "Last Date", Date.Now.ToString("yyyy/MM/dd HH:mm:ss") & " ; Last used date", inifile)

        RenlalorSub.WriteIniString("Dimension", "NRdim", NRdim.ToString & " ; >= Rmax/dR +3", inifile)
        RenlalorSub.WriteIniString("Dimension", "NSdim", NSdim.ToString & " ; >= 2*spin", inifile)
        RenlalorSub.WriteIniString("Dimension", "Ldim", Ldim.ToString & " ; >= Lmax", inifile)
        RenlalorSub.WriteIniString("Dimension", "Mdim", Mdim.ToString & " ; >= 2*spin", inifile)
        RenlalorSub.WriteIniString("Dimension", "NTHdim", NTHdim.ToString & " ; >= (THmax-THmin)/THdel", inifile)
        RenlalorSub.WriteIniString("Dimension", "NExpdim", NExpdim.ToString & " ; >= Number of Exp data", inifile)
        RenlalorSub.WriteIniString("Dimension", "LmaxFacLog", LmaxFacLog.ToString & " ; > Lmax*3 ?", inifile)

        ' Paths are wrapped in quotes, which IniRead strips again with Trim.
        RenlalorSub.WriteIniString("File", "Potential", """" & FPotName & """" & " ; potential file", inifile)
        RenlalorSub.WriteIniString("File", "Exp Data", """" & FExpName & """" & " ; exp data file", inifile)
        RenlalorSub.WriteIniString("File", "Parameters", """" & FParaName & """" & " ; parameter file", inifile)

        For N = 0 To ColorName.Length - 1
            RenlalorSub.WriteIniString("Color", N.ToString, """" & ColorName(N) & """" & " ; ColorName", inifile)
        Next N

    End Sub

    ''' <summary>
    ''' Derives the reduced mass, both energies, the wave number Fkay and Eta from the masses,
    ''' charges and KntlE, then the radial and angular grid sizes, and checks those against the
    ''' dimension fields. Elab is ByRef: it is an input for KntlE 0 and 2, but for KntlE 1 it
    ''' arrives holding the c.m. energy and is overwritten with the lab value. The first failed
    ''' check returns with blErrChk True before ThetaD is filled.
    ''' </summary>
    Public Sub Ready(ByVal Pmass As Double, ByVal Tmass As Double, ByVal Pzz As Double, ByVal Tzz As Double, ByVal Pspin As Double,
                     ByVal Rmax As Double, ByVal DR As Double, ByVal Lmax As Integer, ByVal THmin As Double, ByVal THmax As Double, ByVal THdel As Double,
                     ByVal KntlE As Integer, ByRef Rmass As Double, ByRef FFMM As Double, ByRef ZZHCAL As Double, ByRef Ident As Integer,
                     ByRef Ldel As Integer, ByRef Elab As Double, ByRef Ecm As Double, ByRef Fkay As Double, ByRef Eta As Double,
                     ByRef NRmax As Integer, ByRef NTHmax As Integer, ByRef ThetaD() As Double, ByRef blErrChk As Boolean)
        '核反応のパラメータ計算
        Ident = 0
        ' Same mass and charge with integer spin counts as identical; Int(Pspin) = Pspin holds for
        ' 0 or 1 but not for 0.5. The user decides. Ident = 1 later doubles the amplitude factor
        ' in SctAmp and drops odd L there.
        If Pmass = Tmass And Pzz = Tzz And Int(Pspin) = Pspin Then
            If MessageBox.Show("Projectile and Target seem to be " & "identical particles." & vbCrLf &
                "Symmetrize the scattering amplitudes?", "identical?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then Ident = 1
        End If
        ' With symmetrization, Scat integrates only every second L, since SctAmp skips odd L
        ' anyway; an Ldel already above 1 is kept.
        If Ldel = 1 And Ident > 0 Then Ldel = 2

        Const FACAVV As Double = 38937.93719378198
        Dim NR3, NSmax As Integer
        ' ZZHCAL is the charge product times a fixed scale. PotCal uses ZZHCAL/r as the Coulomb
        ' potential outside the charge radius, and Eta below is built from it.
        ZZHCAL = Pzz * Tzz * 197.3269804 / 137.035999084
        ' A KntlE outside 0 to 2 leaves Rmass, Ecm, FFMM and Fkay as they were passed in.
        Select Case KntlE
            Case 0      '入射エネルギーは実験系
                ' Non-relativistic case: Ecm = Elab*Tmass/(Pmass+Tmass). For Pmass = 1, Tmass = 40
                ' and Elab = 30, Rmass = 0.9756 and Ecm = 29.27. Fkay is the square root of
                ' FFMM*Ecm, so FFMM turns energy into k squared for this reduced mass.
                Rmass = Pmass * Tmass / (Pmass + Tmass)
                Ecm = Elab * Rmass / Pmass
                FFMM = 2 * Rmass * 931.49410242 / FACAVV
                Fkay = Math.Sqrt(FFMM * Ecm)
            Case 1      '入射エネルギーは重心系
                Rmass = Pmass * Tmass / (Pmass + Tmass)
                Ecm = Elab
                ' Elab held the c.m. energy on entry, and the lab value is written back. For
                ' example, Ecm = 29.27 with Pmass = 1 and Rmass = 0.9756 gives Elab = 30.
                Elab = Ecm * Pmass / Rmass
                FFMM = 2 * Rmass * 931.49410242 / FACAVV
                Fkay = Math.Sqrt(FFMM * Ecm)
            Case 2      '入射エネルギーは実験系で相対論的
                Dim mp, mt, Ep, MM2, Et, Ec, Pc, FFMMX As Double
                ' Masses are converted with the same mass-to-energy factor the other branches use
                ' in FFMM.
                mp = Pmass * 931.49410242
                mt = Tmass * 931.49410242
                Ep = Elab + mp
                ' MM2 is the invariant mass, and Ec and Et are the projectile and target energies
                ' in the c.m. frame. Fkay = mt pLab/MM2 is the c.m. momentum.
                MM2 = Math.Sqrt(mp ^ 2 + mt ^ 2 + 2 * mt * Ep)
                Ec = (mp ^ 2 + mt * Ep) / MM2
                Et = (mt ^ 2 + mt * Ep) / MM2
                Pc = Math.Sqrt(Ep ^ 2 - mp ^ 2) / 197.3269804
                Fkay = mt / MM2 * Pc
                ' FFMMX takes the place of the reduced-mass energy. Ecm and FFMM are then derived
                ' back from Fkay and FFMMX, so Eta and the radial equation in FoxGdw use them the
                ' same way as in the non-relativistic cases.
                FFMMX = (Ec + mp) * (Et + mt) / (Ec + mp + Et + mt) / 2
                Ecm = (Fkay * 197.3269804) ^ 2 / (2 * FFMMX)
                FFMM = 2 * FFMMX / FACAVV
                Rmass = FFMMX / 931.49410242
        End Select
        ' Eta is 0 for a neutral projectile or target; an Fkay of 0 would divide by zero.
        Eta = ZZHCAL * FFMM / (2 * Fkay)

        ' Math.Round rounds a .5 midpoint to even. Rmax = 20 and DR = 0.1 give NRmax = 200 and NR3
        ' = 203, which must not exceed NRdim (530 by default). The three extra points are needed
        ' by the six-point derivative FoxGdw takes at NRmax.
        NRmax = Math.Round(Rmax / DR)
        NR3 = NRmax + 3
        ' Number of angle steps; ThetaD gets NTHmax+1 angles. THmin = 0, THmax = 180 and THdel = 1
        ' give 180, within the default NTHdim of 240. The 0.01 guards against a quotient such as
        ' 179.9999.
        NTHmax = Int((THmax - THmin) / THdel + 0.01)

        '----- Dimension error
        blErrChk = False
        ' The checks run in this order and stop at the first failure, leaving ThetaD unfilled.
        If NR3 > NRdim Then
            MessageBox.Show("Dimension Error: NRmax3 > NRdim" & vbCrLf & "NRmax3=" & NR3.ToString & " NRdim=" & NRdim.ToString, "Error in READY", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            blErrChk = True
            Exit Sub
        End If

        If Lmax > Ldim Then
            MessageBox.Show("Dimension Error: Lmax > Ldim" & vbCrLf & "Lmax=" & Lmax.ToString & " Ldim=" & Ldim.ToString, "Error in READY", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            blErrChk = True
            Exit Sub
        End If

        ' NSmax = 2*spin: 0 for spin 0, 1 for spin 1/2 and 2 for spin 1.
        NSmax = Int(Pspin * 2 + 0.01)
        If NSmax > Mdim Then
            MessageBox.Show("Dimension Error: Mmax > Mdim" & vbCrLf & "Mmax=" & NSmax.ToString & " Mdim=" & Mdim.ToString, "Error in READY", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            blErrChk = True
            Exit Sub
        End If

        If NTHmax > NTHdim Then
            MessageBox.Show("Dimension Error: NTHmax > NTHdim" & vbCrLf & "NTHmax=" & NTHmax.ToString & " NTHdim=" & NTHdim.ToString, "Error in READY", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            blErrChk = True
            Exit Sub
        End If
        ' The caller's ThetaD must have at least NTHmax+1 elements.
        For N = 0 To NTHmax
            ThetaD(N) = THdel * N + THmin
        Next N

        ' DR*Fkay is the step in k*r that Scat uses. DR = 0.1 and Fkay = 1.2 give 0.12, so no
        ' warning appears. Above 0.3 the user may still continue; only the answer No sets
        ' blErrChk.
        If DR * Fkay > 0.3 Then
            If MessageBox.Show("<< WARNING >> .... DRHO > 0.3 !!" & vbCrLf & _
                               "   DR=" & DR.ToString & ",  FKAY=" & Fkay.ToString & ", DRHO=" & (DR * Fkay).ToString & vbCrLf & _
                               "Continue the calculation? or NOT ?", "Warning in READY", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                blErrChk = True
            End If
        End If
    End Sub

    'Potential cal.のサブルーチン
    Public Sub PotCal(ByVal Pmass As Double, ByVal Tmass As Double, ByVal KRadType As Integer, ByVal PParm() As Double, ByVal DR As Double,
                     ByVal NRmax As Integer, ByVal Pspin As Double, ByVal ECM As Double, ByVal Lmax As Integer, ByVal ZZHCAL As Double,
                     ByVal KSOType As Integer, ByVal KCouType As Integer, ByVal blFPot As Boolean, ByVal blFPotonly As Boolean,
                     ByVal DRPfile As Double, ByVal NRPfile As Integer, ByVal VWfile(,) As Double,
                     ByRef VVV() As Double, ByRef WWW() As Double, ByRef VCL() As Double,
                     ByRef VVS() As Double, ByRef WWS() As Double, ByRef blErrChk As Boolean)
        ' PotCal fills points 0 to NRmax+3 (r = IR*DR) of VVV and WWW (real and imaginary
        ' central), VVS and WWS (real and imaginary spin-orbit) and VCL (Coulomb). Every array
        ' must hold at least NRmax+4 elements. When blFPot is set, the interpolated file
        ' potentials scaled by PParm(17) to PParm(20) form the base; parametrized terms are added
        ' on top unless blFPotonly is set. A final test at NRmax asks whether to continue if the
        ' nuclear terms have not died out.
        Dim VSO1r As Double, VSO2r As Double
        Dim XR As Double
        Dim BXPE, BXPEAN, BXME As Double
        Dim EXPR, EXPX, EX1X As Double
        Dim NR3 As Integer = NRmax + 3
        Dim V, R, A, W, RW, AW, WS, RWS, AWS, RC, AC, VSO, RSO, ASO, WSO, RWSO, AWSO As Double

        ' PParm layout: 0-2 real volume depth, radius and diffuseness; 3-5 imaginary volume; 6-8
        ' imaginary surface; 9 the Coulomb radius and 10 AC, which the folded Coulomb scales by
        ' the projectile cube root; 11-13 real and 14-16 imaginary spin-orbit; 17-20 scale factors
        ' for the file potentials.
        V = PParm(0) : R = PParm(1) : A = PParm(2)
        W = PParm(3) : RW = PParm(4) : AW = PParm(5)
        WS = PParm(6) : RWS = PParm(7) : AWS = PParm(8)
        RC = PParm(9) : AC = PParm(10)
        VSO = PParm(11) : RSO = PParm(12) : ASO = PParm(13)
        WSO = PParm(14) : RWSO = PParm(15) : AWSO = PParm(16)
        ' A diffuseness of zero or less is replaced by 0.5, since every form factor divides by it.
        ' AC is not replaced here; the folded Coulomb clamps its radius instead.
        If A <= 0 Then A = 0.5
        If AW <= 0 Then AW = 0.5
        If AWS <= 0 Then AWS = 0.5
        If ASO <= 0 Then ASO = 0.5
        If AWSO <= 0 Then AWSO = 0.5

        ' Radius parameters are multiplied by RADA. It is the target cube root for KRadType 0, the
        ' sum of both cube roots for 1, and 1 (radii used as given) for 2; other values keep the
        ' target cube root. Tmass = 27 and R = 1.2 give RR = 3.6 under KRadType 0.
        Dim AlphaT As Double = Tmass ^ (1 / 3)
        Dim AlphaP = Pmass ^ (1 / 3)
        Dim RADA = AlphaT
        If KRadType = 0 Then
            RADA = AlphaT
        ElseIf KRadType = 1 Then
            RADA = AlphaT + AlphaP
        ElseIf KRadType = 2 Then
            RADA = 1
        End If

        Dim RR As Double = R * RADA
        Dim RRW As Double = RW * RADA
        Dim RRWS As Double = RWS * RADA
        Dim RRC As Double = RC * RADA
        Dim RRSO As Double = RSO * RADA
        Dim RRWSO As Double = RWSO * RADA
        ' Depths are entered positive and stored with a negative sign. The surface shape
        ' e^x/(1+e^x)^2 peaks at 1/4 where r equals its radius, so the factor 4 makes its peak
        ' value exactly -WS.
        Dim VV As Double = -V
        Dim VW As Double = -W
        Dim VWS As Double = -4 * WS
        Dim VC As Double = 0
        ' VC makes the inner-sphere form VC*(3 - r^2/RRC^2) equal ZZHCAL/r at r = RRC. With RRC =
        ' 0, VC stays 0 and the point form is used everywhere.
        If RRC <> 0 Then VC = ZZHCAL / (2 * RRC)
        ' Types 0 and 1 use -2V/a times e^x/(1+e^x)^2, which is 2V times the radial derivative of
        ' the Woods-Saxon shape 1/(1+e^x). Type 2 uses a Gaussian of depth -V. Other types add no
        ' spin-orbit term.
        If KSOType <= 1 Then
            VSO1r = -2 * VSO / ASO
            VSO2r = -2 * WSO / AWSO
        ElseIf KSOType = 2 Then
            VSO1r = -VSO
            VSO2r = -WSO
        End If

        '------ Read & interpolate the potential file data
        'VVV->real central potential, WWW- > imaginary central potential
        'VVS->real spin-orbit potential,  WWS->imaginary spin-orbit potential
        If blFPot Then
            ' Columns 0 to 3 of VWfile, sampled at step DRPfile over NRPfile points, go to
            ' RenlalorSub.Hokan with the grid step DR to fill points 0 to NR3 of each array.
            Call RenlalorSub.Hokan(VWfile, 0, DRPfile, DR, NRPfile, NR3, VVV)
            Call RenlalorSub.Hokan(VWfile, 1, DRPfile, DR, NRPfile, NR3, WWW)
            Call RenlalorSub.Hokan(VWfile, 2, DRPfile, DR, NRPfile, NR3, VVS)
            Call RenlalorSub.Hokan(VWfile, 3, DRPfile, DR, NRPfile, NR3, WWS)
            ' Each file potential is scaled by its own factor, so a factor of 0 removes that term.
            ' VCL is zeroed because the Coulomb part comes only from the KCouType section below.
            For IR = 0 To NR3
                VVV(IR) = VVV(IR) * PParm(17)
                WWW(IR) = WWW(IR) * PParm(18)
                VVS(IR) = VVS(IR) * PParm(19)
                WWS(IR) = WWS(IR) * PParm(20)
                VCL(IR) = 0
            Next IR
        Else
            ' Without a file, all five arrays start at zero over 0..NR3; Array.Clear throws if an
            ' array is shorter than NR3+1.
            Array.Clear(VVV, 0, NR3 + 1)
            Array.Clear(WWW, 0, NR3 + 1)
            Array.Clear(VVS, 0, NR3 + 1)
            Array.Clear(WWS, 0, NR3 + 1)
            Array.Clear(VCL, 0, NR3 + 1)
        End If

        'パラメータから求められるポテンシャル
        If blFPotonly = False Then
            For IR = 0 To NR3
                XR = IR * DR
                ' Capping the exponent at 500 keeps Exp far below the Double limit, so far outside
                ' the radius the term tends to zero instead of overflowing.
                EXPR = Math.Exp(Math.Min((XR - RR) / A, 500))
                VVV(IR) += VV / (1 + EXPR)
            Next

            For IR = 0 To NR3
                XR = IR * DR
                EXPR = Math.Min((XR - RRW) / AW, 500)
                EXPX = Math.Min((XR - RRWS) / AWS, 500)
                BXPE = Math.Exp(EXPR)
                BXPEAN = Math.Exp(EXPX)
                BXME = 1 + BXPEAN
                ' The imaginary part is a volume Woods-Saxon term plus the surface peak term, each
                ' with its own radius and diffuseness.
                WWW(IR) = WWW(IR) + VW / (1 + BXPE) + VWS * BXPEAN / BXME / BXME
            Next

            Select Case KSOType
                Case 0
                    For IR = 0 To NR3
                        XR = IR * DR + 1.0E-30 '0除算の原因のエラー回避
                        EXPR = Math.Exp(Math.Min((XR - RRSO) / ASO, 500))
                        EX1X = 1 + EXPR
                        VVS(IR) += VSO1r * EXPR / EX1X / EX1X / XR
                    Next
                Case 1
                    For IR = 0 To NR3
                        XR = IR * DR
                        EXPR = Math.Exp(Math.Min((XR - RRSO) / ASO, 500))
                        EX1X = 1 + EXPR
                        ' Type 1 divides by the fixed radius RRSO instead of by r, so the term
                        ' stays finite at r = 0.
                        VVS(IR) += VSO1r * EXPR / EX1X / EX1X / RRSO
                    Next
                Case 2
                    For IR = 0 To NR3
                        XR = IR * DR
                        Dim XA As Double = (XR - RRSO) / ASO
                        ' Gaussian exp(-((r-R)/a)^2); because the argument is squared, the cap of
                        ' 500 acts on both sides of the radius.
                        EXPR = Math.Exp(Math.Min(XA * XA, 500))
                        VVS(IR) += VSO1r / EXPR
                    Next
            End Select

            ' The imaginary spin-orbit term repeats the same three forms with the WSO parameters.
            Select Case KSOType
                Case 0
                    For IR = 0 To NR3
                        XR = IR * DR + 1.0E-30 '0除算の原因のエラー回避
                        EXPR = Math.Exp(Math.Min((XR - RRWSO) / AWSO, 500))
                        EX1X = 1 + EXPR
                        WWS(IR) += VSO2r * EXPR / EX1X / EX1X / XR
                    Next
                Case 1
                    For IR = 0 To NR3
                        XR = IR * DR
                        EXPR = Math.Exp(Math.Min((XR - RRWSO) / AWSO, 500))
                        EX1X = 1 + EXPR
                        WWS(IR) += VSO2r * EXPR / EX1X / EX1X / RRWSO
                    Next
                Case 2
                    For IR = 0 To NR3
                        XR = IR * DR
                        Dim XA As Double = (XR - RRWSO) / AWSO
                        EXPR = Math.Exp(Math.Min(XA * XA, 500))
                        WWS(IR) += VSO2r / EXPR
                    Next
            End Select
        End If

        Dim BZ As Double, BZ2 As Double
        Dim B0 As Double

        ' KCouType 0 is a uniform charged sphere of radius RRC, and 1 folds over two radii. Any
        ' other value leaves VCL at the zeros set above, meaning no Coulomb potential.
        Select Case KCouType
            Case 0     '------ charged sphere ------
                For IR = 0 To NR3
                    XR = IR * DR + 1.0E-30
                    VCL(IR) = ZZHCAL / XR
                    ' Inside the sphere the potential is VC*(3 - r^2/RRC^2): at r = 0 it is 1.5
                    ' times ZZHCAL/RRC, and at r = RRC it meets ZZHCAL/r.
                    If XR < RRC Then VCL(IR) = VC * (3.0# - XR * XR / (RRC * RRC))
                Next IR

            Case 1     '------ Folded Coulomb ------
                ' The two radii come from RC with the target cube root and AC with the projectile
                ' cube root, whatever KRadType is. They are ordered so that RA1 <= RA2. Each r
                ' then falls in one of three regions: beyond their sum (point charge), between
                ' their difference and sum (a polynomial in r), or inside their difference
                ' (quadratic in r).
                Dim RA = RC * AlphaT
                Dim AA = AC * AlphaP
                Dim RA1, RA2 As Double
                Dim SMA1, DIFA, BA2, BA3, BA4, BA5, BA6, BB2, BB3, BB4, BB5, BB6 As Double
                Dim BZ3, BZ4, BZ6 As Double
                ' Clamping keeps the divisions by BA3*BB3 defined when RC or AC is zero.
                RA = Math.Max(RA, 1.0E-30)
                AA = Math.Max(AA, 1.0E-30)
                RA1 = AA : RA2 = RA
                If AA > RA Then RA1 = RA : RA2 = AA
                SMA1 = RA1 + RA2
                DIFA = RA2 - RA1
                BA2 = RA1 * RA1        'A1^2
                BA3 = BA2 * RA1        'A1^3
                BA4 = BA2 * BA2        'A1^4
                BA5 = BA2 * BA3        'A1^5
                BA6 = BA3 * BA3        'A1^6
                BB2 = RA2 * RA2        'A2^2
                BB3 = BB2 * RA2        'A2^3
                BB4 = BB2 * BB2        'A2^4
                BB5 = BB2 * BB3        'A2^5
                BB6 = BB3 * BB3        'A2^6

                For IR = 0 To NR3
                    XR = IR * DR + 1.0E-30    'ZERO DIVISION
                    If XR >= SMA1 Then
                        VCL(IR) = ZZHCAL / XR
                        ' GoTo 310 jumps to Next IR, acting as Continue For.
                        GoTo 310
                    End If
                    If XR >= DIFA Then
                        BZ = XR * XR            'Z^2
                        BZ3 = BZ * XR           'Z^3
                        BZ4 = BZ * BZ           'Z^4
                        BZ6 = BZ3 * BZ3         'Z^6
                        B0 = (BA6 + BB6) / 12 - 3 * (BA2 * BB4 + BB2 * BA4) / 4
                        B0 = 4 * BA3 * BB3 / 3 + B0
                        B0 = 2 * XR * (BA3 * BB2 + BA2 * BB3 - (BA5 + BB5) / 5) + B0
                        B0 = B0 + 3 * BZ * (BA2 - BB2) ^ 2 / 4
                        B0 = B0 - 2 * BZ3 * (BA3 + BB3) / 3
                        B0 = B0 + BZ4 * (BA2 + BB2) / 4 - BZ6 / 60
                        VCL(IR) = 3 * ZZHCAL * B0 / (8 * BA3 * BB3 * XR)
                        GoTo 310
                    End If
                    BZ2 = XR * XR            'Z^2
                    ' Inner region: VCL = 3*ZZHCAL/(2*RA2^3) * (RA2^2 - RA1^2/5 - r^2/3). With RA1
                    ' near zero this becomes the uniform-sphere form of case 0, giving
                    ' 1.5*ZZHCAL/RA2 at r = 0.
                    B0 = BA3 * BB2 - BA5 / 5 - BZ2 * BA3 / 3
                    VCL(IR) = 3 * ZZHCAL * B0 / (2 * BA3 * BB3)
310:            Next IR

        End Select


        Const DEVALCH As Double = 0.001
        Dim DEV, DVR, DVI, DVSR, DVSI As Double
        ' Each nuclear potential at NRmax is compared with the energy left there, Ecm -
        ' VCL(NRmax); the spin-orbit terms are weighted by Lmax*2*Pspin. With Ecm = 30, VCL(NRmax)
        ' = 5 and VVV(NRmax) = -0.01, the ratio is 0.0004, below 0.001.
        DEV = ECM - VCL(NRmax)
        Dim WLND2 = Lmax * Pspin * 2
        DVR = Math.Abs(VVV(NRmax) / DEV)
        DVI = Math.Abs(WWW(NRmax) / DEV)
        DVSR = Math.Abs(VVS(NRmax) * WLND2 / DEV)
        DVSI = Math.Abs(WWS(NRmax) * WLND2 / DEV)
        If DVR > DEVALCH Or DVI > DEVALCH Or DVSR > DEVALCH Or DVSI > DEVALCH Then
            If MessageBox.Show("<< WARNING >> Pot/(E-VCoul) > " & DEVALCH.ToString & " at RMAX !!" & vbCrLf &
                            "   VVchk=" & DVR.ToString & ", WWchk=" & DVI.ToString & vbCrLf &
                            "   VSchk=" & DVSR.ToString & ", WSchk=" & DVSI.ToString & vbCrLf &
                            "Continue the calculation? or NOT ?", "Warning in PotCal", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                blErrChk = True
            End If
        End If
    End Sub


    '部分波展開法
    Public Sub Scat(ByVal PSPIN As Double, ByVal Lmin As Integer, ByVal Lmax As Integer, ByVal Ldel As Integer,
                    ByVal FFMM As Double, ByVal Fkay As Double, ByVal ECM As Double, ByVal ETA As Double,
                    ByVal DR As Double, ByVal NRmax As Integer,
                    ByVal VVV() As Double, ByVal WWW() As Double, ByVal VCL() As Double, ByVal VVS() As Double, ByVal WWS() As Double,
                    ByRef SmatR(,) As Double, ByRef SmatI(,) As Double, ByRef SMabs(,) As Double, ByRef blErrChk As Boolean)

        ' Scat clears the S-matrix tables for L = 0..Lmax and every spin column, then fills L =
        ' Lmin, Lmin+Ldel, and so on, so skipped L keep S = 0. The values CoulFn returns at rho =
        ' Fkay*DR*NRmax, the radius where FoxGdw matches, go to FoxGdw as FL, FV, GL and GV. These
        ' arrays are sized by Ldim, so Lmax <= Ldim, checked in Ready, is required.
        Dim FLCX(Ldim), GLCX(Ldim), FLDX(Ldim), GLDX(Ldim) As Double
        Dim DRHO As Double = DR * Fkay
        Dim RHOMAX = DRHO * NRmax
        Dim FL, FV, GL, GV As Double
        Dim LL As Integer
        Dim SMR, SMI, Sabs As Double
        RenlalorSub.CoulFn(ETA, RHOMAX, DRHO, Lmax, FLCX, GLCX, FLDX, GLDX)

        Dim FS = PSPIN
        ' Uses a 0.1 tolerance here versus 0.01 elsewhere; both give 2*spin for integer or
        ' half-integer spin.
        Dim NSmax As Integer = Int(FS * 2 + 0.1)

        For JS = 0 To NSmax
            For L = 0 To Lmax
                SmatR(L, JS) = 0
                SmatI(L, JS) = 0
                SMabs(L, JS) = 0
            Next L
        Next JS

        For L = Lmin To Lmax Step Ldel
            LL = L
            FL = FLCX(LL)
            GL = GLCX(LL)
            FV = FLDX(LL)
            GV = GLDX(LL)

            For JS = 0 To NSmax           'にしてるが，コードとしてはスピン空間の基底をループしているだけ．
                ' j runs from L - s to L + s. A j below |L - s| is not a valid coupling and is
                ' skipped. For s = 1 and L = 0 only JS = 2 (j = 1) is kept; for s = 1/2 and L = 0
                ' only JS = 1 (j = 1/2).
                Dim FJ = LL - FS + JS

                If FJ >= Math.Abs(LL - FS) - 0.1 Then
                    Call FoxGdw(LL, FS, FJ, FFMM, Fkay, ECM, DR, NRmax, FL, FV, GL, GV, VVV, WWW, VCL, VVS, WWS, SMR, SMI, Sabs)
                    SmatR(LL, JS) = SMR
                    SmatI(LL, JS) = SMI
                    SMabs(LL, JS) = Sabs
                End If
            Next
        Next L

        Const DEVSALCH As Double = 0.0001
        Dim D2, D3 As Double
        ' Convergence is judged at Lmax: the largest |1 - Re S| + |Im S| over the spin columns
        ' must stay under 0.0001. A column not computed there holds 0 and counts as a deviation of
        ' 1; this happens when Lmax is off the Lmin + k*Ldel sequence or its j is invalid.
        D2 = Math.Abs(1 - SmatR(Lmax, 0)) + Math.Abs(SmatI(Lmax, 0))
        For JS = 1 To NSmax
            D3 = Math.Abs(1 - SmatR(Lmax, JS)) + Math.Abs(SmatI(Lmax, JS))
            If D3 > D2 Then D2 = D3
        Next JS

        If D2 > DEVSALCH Then
            If MessageBox.Show("WARNING: S-matrix does not convergent!!" & vbCrLf &
                       "   Scheck=" & D2.ToString & vbCrLf & vbCrLf &
                       "Continue the calculation? or NOT ?", "Warning in Scat", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                blErrChk = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Integrates u'' + [FFMM*(ECM - VVV - FLSJ*VVS - VCL) - L(L+1)/r^2] u = 0 outward from r = 0
    ''' with complex Numerov steps, keeping the real part in FFX and the imaginary part in GGX. Only
    ''' the ratio of derivative to value at NRmax is used, so the starting amplitude and any
    ''' rescaling drop out. That ratio is matched to FLCX and GLCX and their derivatives FLDX and
    ''' GLDX to give S = SMR + i*SMI and its modulus Sabs.
    ''' </summary>
    Public Sub FoxGdw(ByVal LL As Integer, ByVal FSS As Double, ByVal FJJ As Double, ByVal FFMM As Double, ByVal Fkay As Double,
                        ByVal ECM As Double, ByVal DR As Double, ByVal NRmax As Integer, ByVal FLCX As Double, ByVal FLDX As Double, ByVal GLCX As Double, ByVal GLDX As Double,
                        ByRef VVV() As Double, ByRef WWW() As Double, ByRef VCL() As Double, ByRef VVS() As Double, ByRef WWS() As Double,
                        ByRef SMR As Double, ByRef SMI As Double, ByRef Sabs As Double)

        ' Work arrays of NRdim+1 elements; Ready ensures NRmax+3 <= NRdim.
        Dim FFX(NRdim) As Double
        Dim GGX(NRdim) As Double
        Dim FLL As Double = LL * (LL + 1)

        Dim FLSJ As Double
        ' FLSJ = j(j+1) - l(l+1) - s(s+1), twice the spin-orbit expectation value. For s = 1/2 and
        ' l = 1 it is 1 at j = 3/2 and -2 at j = 1/2.
        FLSJ = FJJ * (FJJ + 1) - FLL - FSS * (FSS + 1)
        Dim FAC1 As Double = DR * DR
        ' Numerov weights: h^2*5/6 for the middle point and h^2/12 for the outer ones.
        Dim FAC2 As Double = FAC1 * 5 / 6
        Dim FAC3 As Double = FAC1 / 12

        Dim NR3 As Integer = NRmax + 3
        FFX(0) = 0
        GGX(0) = 0

        ' The starting value is DR^(L+1), clamped to 1e-30..0.1; DR = 0.1 and L = 2 give 0.001.
        ' The clamp keeps high L from underflowing to zero.
        Dim XL As Double = DR ^ (LL + 1)
        If XL < 1.0E-30 Then XL = 1.0E-30
        If XL > 0.1 Then XL = 0.1
        FFX(1) = XL
        GGX(1) = 0

        ' K^2 at r = DR and r = 2*DR; the centrifugal term is FLL/DR^2 and FLL/(4*DR^2).
        Dim FXM1N = FFMM * (ECM - VVV(1) - FLSJ * VVS(1) - VCL(1)) - FLL / (FAC1)
        Dim GXM1N = -FFMM * (WWW(1) + FLSJ * WWS(1))
        Dim FXM2N = FFMM * (ECM - VVV(2) - FLSJ * VVS(2) - VCL(2)) - FLL / (FAC1 * 4)
        Dim GXM2N = -FFMM * (WWW(2) + FLSJ * WWS(2))
        Dim FXPN, GXPN, FXM0N, GXM0N, FXP0N, GXP0N As Double
        Dim FXM3N, GXM3N, FXMMN, GXMMN As Double

        ' In the first step u(0) = 0, so the term from two points back vanishes. For L = 1 a
        ' different constant replaces 2, in this step only.
        FXPN = 2 - FAC2 * (FXM1N)
        GXPN = -FAC2 * (GXM1N)
        If LL = 1 Then
            FXPN = 2.1666666666666665 - FAC2 * (FXM1N)
            GXPN = -FAC2 * (GXM1N)
        End If

        FXM0N = 1 + FAC3 * (FXM2N)
        GXM0N = FAC3 * (GXM2N)
        ' u(2) is the middle coefficient times u(1), divided by the complex factor 1 +
        ' h^2/12*K^2(2). The division multiplies by the conjugate and divides by the squared
        ' modulus DIVI.
        FXP0N = FXPN * FFX(1) - GXPN * GGX(1)
        GXP0N = GXPN * FFX(1) + FXPN * GGX(1)
        Dim DIVI = FXM0N * FXM0N + GXM0N * GXM0N
        FFX(2) = (FXP0N * (FXM0N) + GXP0N * (GXM0N)) / DIVI
        GGX(2) = ((GXP0N * (FXM0N)) - FXP0N * (GXM0N)) / DIVI
        ' Shifts the K^2 window: the 3 slot holds the value two points back and the 1 slot the
        ' previous point.
        FXM3N = FXM1N
        GXM3N = GXM1N
        FXM1N = FXM2N
        GXM1N = GXM2N

        For N = 3 To NR3
            Dim XN = DR * N
            Dim NP = N - 1
            Dim NM = N - 2
            FXM2N = FFMM * (ECM - VVV(N) - FLSJ * VVS(N) - VCL(N)) - FLL / (XN * XN)
            GXM2N = -FFMM * (WWW(N) + FLSJ * WWS(N))

            FXPN = 2 - FAC2 * (FXM1N)
            GXPN = -FAC2 * (GXM1N)
            FXMMN = 1 + FAC3 * (FXM3N)
            GXMMN = FAC3 * (GXM3N)
            FXM0N = 1 + FAC3 * (FXM2N)
            GXM0N = FAC3 * (GXM2N)
            ' Complex Numerov recurrence: (1 + h^2/12 K_n^2) u_n = (2 - 5h^2/6 K_{n-1}^2) u_{n-1}
            ' - (1 + h^2/12 K_{n-2}^2) u_{n-2}.
            FXP0N = (FXPN) * FFX(NP) - GXPN * GGX(NP) - (FXMMN) * FFX(NM) + (GXMMN) * GGX(NM)
            GXP0N = GXPN * FFX(NP) + FXPN * GGX(NP) - (GXMMN) * FFX(NM) - (FXMMN) * GGX(NM)
            DIVI = FXM0N * FXM0N + GXM0N * GXM0N
            FFX(N) = ((FXP0N * (FXM0N) + GXP0N * (GXM0N)) / DIVI)
            GGX(N) = (GXP0N * (FXM0N) - FXP0N * (GXM0N)) / DIVI
            ' Once the real part exceeds 1e60, every point so far is scaled by 1e-60; the ratio
            ' used at NRmax is unchanged.
            If Math.Abs(FFX(N)) > 1.0E+60 Then
                'オーバーフロー対策
                For I = 0 To N
                    FFX(I) = FFX(I) * 1.0E-60
                    GGX(I) = GGX(I) * 1.0E-60
                Next
            End If

            FXM3N = FXM1N
            GXM3N = GXM1N
            FXM1N = FXM2N
            GXM1N = GXM2N
        Next N

        ' Six-point central difference at NRmax: u' = [45(u+1 - u-1) - 9(u+2 - u-2) + (u+3 -
        ' u-3)]/(60*DR). Dividing by Fkay gives the derivative with respect to k*r, the variable
        ' Scat passes to CoulFn. NRmax must be at least 3.
        FXPN = FFX(NRmax + 1) - FFX(NRmax - 1)
        GXPN = GGX(NRmax + 1) - GGX(NRmax - 1)
        FXM0N = FFX(NRmax + 2) - FFX(NRmax - 2)
        GXM0N = GGX(NRmax + 2) - GGX(NRmax - 2)
        FXM1N = FFX(NRmax + 3) - FFX(NRmax - 3)
        GXM1N = GGX(NRmax + 3) - GGX(NRmax - 3)
        Dim OGA60 = 1 / (60 * DR * Fkay)
        Dim OGA9 = OGA60 * 9
        Dim OGA30 = OGA9 * 5
        Dim AA = OGA30 * FXPN - OGA9 * FXM0N + OGA60 * FXM1N
        Dim BB = OGA30 * GXPN - OGA9 * GXM0N + OGA60 * GXM1N

        FXP0N = FFX(NRmax)
        GXP0N = GGX(NRmax)
        DIVI = FXP0N * FXP0N + GXP0N * GXP0N
        ' The complex ratio (AA + i*BB)/u(NRmax) is held with its real part in FXPN and its
        ' imaginary part in GXPN.
        FXPN = (AA * (FXP0N) + BB * (GXP0N)) / DIVI
        GXPN = (BB * (FXP0N) - AA * (GXP0N)) / DIVI

        ' With that ratio X+iY, the numerator is (X+iY)(G - iF) - (G' - iF') and the denominator
        ' (X+iY)(G + iF) - (G' + iF'). With no nuclear potential, u is proportional to F and X+iY
        ' = F'/F. Both then reduce to (F'G - FG')/F, giving S = 1.
        FXM0N = FXPN * GLCX + GXPN * FLCX - GLDX
        GXM0N = GXPN * GLCX - FXPN * FLCX + FLDX
        FXP0N = FXPN * GLCX - GXPN * FLCX - GLDX
        GXP0N = GXPN * GLCX + FXPN * FLCX - FLDX

        DIVI = FXP0N * FXP0N + GXP0N * GXP0N
        SMR = ((FXM0N) * (FXP0N) + (GXM0N) * (GXP0N)) / DIVI
        SMI = ((GXM0N) * (FXP0N) - (FXM0N) * (GXP0N)) / DIVI

        ' SctAmp sums 1 - Sabs^2 per channel into the reaction cross section.
        Sabs = Math.Sqrt(SMR * SMR + SMI * SMI)
    End Sub


    '散乱振幅
    Public Sub SctAmp(ByVal Pspin As Double, ByVal Fkay As Double, ByVal Eta As Double, ByVal Ident As Integer, ByVal KntlNF As Integer,
                      ByVal Lmax As Integer, ByVal NTHmax As Integer, ByVal ThetaD() As Double,
                      ByVal SmatR(,) As Double, ByVal SmatI(,) As Double,
                      ByRef SigmaL() As Double, ByRef FCLR(,) As Double, ByRef FCLI(,) As Double,
                      ByRef PLM(,,) As Double, ByRef QLM(,,) As Double,
                      ByRef FampR(,,,) As Double, ByRef FampI(,,,) As Double,
                      ByRef ReacX As Double, ByRef TotELX As Double)
        ' SctAmp builds FampR/FampI(IT, KN, KS, IS) for each angle from the S-matrix and adds the
        ' Coulomb amplitude on the diagonal. It also accumulates the reaction and total elastic
        ' cross sections. KN = 0 is the full amplitude; KN = 1 and 2 are built only for KntlNF >
        ' 0. Only KS <= IS is computed directly, and the block after the L loop fills the rest by
        ' symmetry. CVkay = -1/(2*Fkay), doubled when Ident > 0.
        Dim CVkay = -0.5 / Fkay
        Dim NSmax As Integer = Int(Pspin * 2 + 0.01)
        Dim SRSMAX As Integer = Int(Pspin + 0.01)
        Dim FS = Pspin
        If Ident > 0 Then CVkay *= 2

        Dim NVdim As Integer
        If KntlNF = 0 Then
            NVdim = 0
        Else
            NVdim = 2
        End If

        Dim L, M, LL As Integer
        Dim FACL, DL, MIN, SRS, SMS, MSMS, LMS, MS, Clz1, Clzz, Ylm, YlmFac, TMPX, TMPY, TMPR, TMPI As Double
        Dim BPRR, BPRI, BQRR, BQRI, BPIR, BPII, BQIR, BQII As Double

        Dim X As Double
        Dim JS, IT As Integer
        ' Clears only components 0..NVdim.
        For JS = 0 To NSmax
            For [IS] = 0 To NSmax
                For KN = 0 To NVdim
                    For IT = 0 To NTHmax
                        FampR(IT, KN, [IS], JS) = 0.0#
                        FampI(IT, KN, [IS], JS) = 0.0#
                    Next IT
                Next KN
            Next [IS]
        Next JS


        '------- Coulomb amplitude(shifted), fcr& fci
        Call RenlalorSub.SigCou(Eta, Lmax, SigmaL)
        Dim Sigma0 As Double = SigmaL(0)
        ' FCoul fills component 0. With KntlNF = 1, FCouNF is called as well; with KntlNF = 2,
        ' component 1 gets the full Coulomb amplitude and component 2 gets none.
        Call RenlalorSub.FCoul(Eta, Fkay, Ident, NTHmax, Sigma0, ThetaD, FCLR, FCLI)
        If KntlNF = 1 Then
            Call RenlalorSub.FCouNF(Eta, Fkay, Ident, NTHmax, Sigma0, ThetaD, FCLR, FCLI)
        ElseIf KntlNF = 2 Then
            For IT = 0 To NTHmax
                FCLR(IT, 1) = FCLR(IT, 0)
                FCLI(IT, 1) = FCLI(IT, 0)
                FCLR(IT, 2) = 0
                FCLI(IT, 2) = 0
            Next IT
        End If

        '----- spherical harmonics and Legendre functnctions
        Call RenlalorSub.PlmFun(Lmax, NSmax, NTHmax, ThetaD, PLM)
        ' QLM is filled only when the KN = 1 and 2 components are wanted.
        If KntlNF > 0 Then Call RenlalorSub.QlmFun(Lmax, NSmax, NTHmax, ThetaD, QLM)

        '----- Scat. amp. (nuclear), F[i] [fri & fii]
        ReacX = 0.0 : TotELX = 0.0
        For L = 0 To Lmax
            LL = L
            LMS = LL
            ' GoTo 301 jumps to Next L, acting as Continue For.
            If Ident > 0 And LL Mod 2 > 0 Then GoTo 301  'Ident>0 の場合,同一対称化されているので,sr-1も半分になる.
            DL = LMS
            MIN = Math.Abs(DL - FS) - 0.01
            ' TMPX + i*TMPY = FACL*e^(-2i*sigma_L). BPRR + i*BPRI works out to i*(S -
            ' 1)*FACL*e^(2i*sigma_L), which with FACL = -(2L+1)/(2k) is (2L+1)*e^(2i*sigma_L)*(S -
            ' 1)/(2ik).
            FACL = CVkay * (2 * DL + 1)
            TMPY = -FACL * Math.Sin(SigmaL(LL) * 2)
            TMPX = +FACL * Math.Cos(SigmaL(LL) * 2)
            For JS = 0 To NSmax
                ' MSMS is j = L - s + JS, tested for validity as in Scat.
                MSMS = LMS + JS - FS
                If MSMS >= MIN Then
                    TMPR = SmatR(LL, JS)
                    TMPI = SmatI(LL, JS)
                    BPRR = (TMPR - 1) * TMPY - TMPI * TMPX
                    BPRI = (TMPR - 1) * TMPX + TMPI * TMPY

                    '----- Calc. reaction cross sec.
                    ReacX += (2 * MSMS + 1) * (1.0# - TMPR * TMPR - TMPI * TMPI)   ' Reac. X-sec.  --->sigma_reac=F
                    TotELX += (2 * MSMS + 1) * ((1.0# - TMPR) * (1.0# - TMPR) + TMPI * TMPI)   '     Tot. Ela. X-sec.--->sigma_el=F

                    For [IS] = 0 To NSmax
                        SMS = [IS] - FS

                        ' With a zero spin projection the shorter ClebZ call is used; otherwise
                        ' Clebsh with all projections.
                        If Math.Abs(SMS) < 0.1 Then
                            Clz1 = RenlalorSub.ClebZ(LMS, FS, MSMS)
                        Else
                            Clz1 = RenlalorSub.Clebsh(LMS, 0.0#, FS, SMS, MSMS, SMS)
                        End If
                        ' Only KS <= IS is computed here, with GoTo 311 acting as Continue For;
                        ' the others are filled by symmetry below.
                        For KS = 0 To SRSMAX
                            If KS > [IS] Then GoTo 311
                            SRS = KS - FS

                            MS = SMS - SRS
                            M = Math.Abs(MS)
                            If Math.Abs(SMS) + Math.Abs(SRS) < 0.1 Then
                                Clzz = RenlalorSub.ClebZ(LMS, FS, MSMS)
                            Else
                                Clzz = RenlalorSub.Clebsh(LMS, MS, FS, SRS, MSMS, SMS)
                            End If

                            X = 1.0#
                            ' M = |MS| indexes PLM. A positive MS gets the sign (-1)^M, and ElEmFc
                            ' supplies the L,M factor.
                            If MS > 0.1 Then X = (-1.0#) ^ M
                            YlmFac = X * RenlalorSub.ElEmFc(LL, M) * Clz1 * Clzz

                            For IT = 0 To NTHmax
                                Ylm = YlmFac * PLM(IT, LL, M)
                                FampR(IT, 0, KS, [IS]) += Ylm * BPRR
                                FampI(IT, 0, KS, [IS]) += Ylm * BPRI
                            Next IT

                            If KntlNF > 0 Then
                                For IT = 0 To NTHmax
                                    ' KN = 1 multiplies the partial amplitude by PLM/2 + i*QLM/pi
                                    ' and KN = 2 by PLM/2 - i*QLM/pi, so their nuclear parts add
                                    ' up to the KN = 0 term.
                                    BPIR = YlmFac * PLM(IT, LL, M) / 2   'dai2 no PLM  Is half
                                    BPII = YlmFac * QLM(IT, LL, M) / Math.PI
                                    BQRR = BPIR * BPRR
                                    BQRI = BPII * BPRI
                                    BQIR = BPIR * BPRI
                                    BQII = BPII * BPRR
                                    FampR(IT, 1, KS, [IS]) = FampR(IT, 1, KS, [IS]) + BQRR - BQRI
                                    FampI(IT, 1, KS, [IS]) = FampI(IT, 1, KS, [IS]) + BQIR + BQII
                                    FampR(IT, 2, KS, [IS]) = FampR(IT, 2, KS, [IS]) + BQRR + BQRI
                                    FampI(IT, 2, KS, [IS]) = FampI(IT, 2, KS, [IS]) + BQIR - BQII
                                Next IT
                            End If
311:
                        Next KS
                    Next [IS]
                End If
            Next JS
301:
        Next L


        ' Fills the elements not computed directly: element (NSmax - KS, NSmax - JS) equals
        ' element (KS, JS) times (-1)^(2s + SMS + SRS). For s = 1/2 this gives F(1,1) = F(0,0) and
        ' F(1,0) = -F(0,1), at all angles and components.
        For JS = 0 To NSmax
            SMS = JS - FS
            MSMS = NSmax - JS
            For KS = 0 To SRSMAX
                If KS > JS Then Exit For '(f18, f14), (f28, f24)に行く
                SRS = KS - FS
                LMS = NSmax - KS
                ' Skips the case where the mirrored element is the element itself, as for the
                ' middle projection of integer spin.
                If MSMS = JS And LMS = KS Then GoTo 313
                MS = Int(2 * FS + SMS + SRS + 0.01)
                Clzz = (-1.0#) ^ MS
                For JJ = 0 To NVdim
                    For IT = 0 To NTHmax
                        FampR(IT, JJ, LMS, MSMS) = FampR(IT, JJ, KS, JS) * Clzz
                        FampI(IT, JJ, LMS, MSMS) = FampI(IT, JJ, KS, JS) * Clzz
                    Next IT
                Next JJ
313:
            Next KS
        Next JS

        '----- Scat. amp. (coulomb)
        For [IS] = 0 To NSmax
            For JJ = 0 To NVdim
                For IT = 0 To NTHmax
                    ' The Coulomb amplitude is added only on the diagonal, with the same value for
                    ' every spin projection.
                    FampR(IT, JJ, [IS], [IS]) += FCLR(IT, JJ)
                    FampI(IT, JJ, [IS], [IS]) += FCLI(IT, JJ)
                Next IT
            Next JJ
        Next [IS]

        ' Channel sums are multiplied by pi/k^2, by the factor 10 also used in XscPol, and by
        ' 1/(2s+1) to average over the initial spin.
        ReacX = ReacX * Math.PI / Fkay ^ 2 * 10.0# / (2.0# * FS + 1.0#)
        TotELX = TotELX * Math.PI / Fkay ^ 2 * 10.0# / (2.0# * FS + 1.0#)

    End Sub

    '微分断面積と偏極度を求める
    Public Sub XscPol(ByVal PSPIN As Double, ByVal NTHmax As Integer, ByVal KntlNF As Integer, ByVal KntlNFPol As Integer,
                      ByVal FampR(,,,) As Double, ByVal FampI(,,,) As Double, ByVal FCLR(,) As Double, ByVal FCLI(,) As Double,
                      ByRef AXsc(,) As Double, ByRef RXsc(,) As Double, ByRef RutX(,) As Double, ByRef Pol(,) As Double)
        ' XscPol forms, per angle and component, the cross section AXsc = 10/(2s+1) times the sum
        ' of |F|^2 over all spin elements. It also forms RXsc, the ratio of AXsc to the
        ' Coulomb-only value RutX of component 0, and the polarization Pol. Pol stays zero for
        ' spin 0 and is clipped to -99..99.
        Dim NSH As Integer
        Dim SMS, RN, FACTAX, Ridou, FACTP As Double
        Dim NVdim As Integer
        If KntlNF = 0 Then
            NVdim = 0
        Else
            NVdim = 2
        End If

        Dim FS As Double
        Dim SSOUT, NSmax As Integer
        FS = PSPIN
        NSmax = Int(2 * FS + 0.01)

        For KN = 0 To NVdim
            For IT = 0 To NTHmax
                AXsc(IT, KN) = 0.0#
                RXsc(IT, KN) = 0.0#
                ' RutX is computed per component from the Coulomb amplitude alone, with the same
                ' factor 10.
                RutX(IT, KN) = (FCLR(IT, KN) ^ 2 + FCLI(IT, KN) ^ 2) * 10.0#
            Next IT
        Next KN

        For [IS] = 0 To NSmax
            For JS = 0 To NSmax
                For JJ = 0 To NVdim
                    For IT = 0 To NTHmax
                        AXsc(IT, JJ) = AXsc(IT, JJ) + FampR(IT, JJ, JS, [IS]) ^ 2 + FampI(IT, JJ, JS, [IS]) ^ 2
                    Next IT
                Next JJ
            Next JS
        Next [IS]

        ' FACTAX averages over the 2s+1 initial projections; it is 5 for spin 1/2.
        FACTAX = 10.0# / (NSmax + 1)
        For JJ = 0 To NVdim
            For IT = 0 To NTHmax
                AXsc(IT, JJ) = AXsc(IT, JJ) * FACTAX
                RXsc(IT, JJ) = AXsc(IT, JJ)
                ' Where RutX(IT,0) is not positive, RXsc keeps the plain cross section.
                If RutX(IT, 0) > 0 Then RXsc(IT, JJ) = RXsc(IT, JJ) / RutX(IT, 0)
            Next IT
        Next JJ

        For JK = 0 To NVdim
            For IT = 0 To NTHmax
                Pol(IT, JK) = 0.0#
            Next IT
        Next JK

        ' Spin 0 has no projection pair, so Pol stays zero.
        If NSmax = 0 Then Exit Sub

        For [IS] = 0 To NSmax - 1
            SMS = [IS] - FS
            NSH = [IS] + 1
            ' Ridou sums Im(F(IS) * conj(F(IS+1))) over the other index, weighted by sqrt((s -
            ' m)(s + m + 1)); for s = 1/2 and m = -1/2 that weight is 1.
            RN = Math.Sqrt((FS - SMS) * (FS + SMS + 1))
            For JS = 0 To NSmax
                For JJ = 0 To NVdim
                    For IT = 0 To NTHmax
                        Ridou = FampI(IT, JJ, [IS], JS) * FampR(IT, JJ, NSH, JS)
                        Ridou -= FampR(IT, JJ, [IS], JS) * FampI(IT, JJ, NSH, JS)
                        Pol(IT, JJ) += Ridou * RN
                    Next IT
                Next JJ
            Next JS
        Next [IS]

        ' FACTP = FACTAX/s, which is 10 for spin 1/2.
        FACTP = FACTAX / FS

        For JJ = 0 To NVdim
            SSOUT = 0
            ' With KntlNFPol = 2, each component is normalized by its own cross section; otherwise
            ' all are normalized by the full one in component 0.
            If KntlNFPol = 2 Then SSOUT = JJ
            For IT = 0 To NTHmax
                ' A zero cross section gives an infinite quotient, which is clipped to +-99. If
                ' Pol is also zero the result is NaN, which passes the clipping unchanged.
                Ridou = Pol(IT, JJ) / AXsc(IT, SSOUT) * FACTP
                If Ridou > 99.0# Then Ridou = 99.0#
                If Ridou < -99.0# Then Ridou = -99.0#
                Pol(IT, JJ) = Ridou
            Next IT
        Next JJ
    End Sub

End Module
