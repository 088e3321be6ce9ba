' Numerical helpers for a charged-particle scattering calculation: Coulomb phase shifts, regular
' and irregular Coulomb wave functions, Rutherford and nuclear-Coulomb amplitudes, Clebsch-Gordan
' coefficients, associated Legendre functions of both kinds, grid interpolation, element symbols
' and INI-file access. Clebsh, ClebZ and ElEmFc read the shared log-factorial table
' RenlalorMain.FacLog, so CalFacLog must run first, and every factorial argument must stay within
' RenlalorMain.LmaxFacLog. FCoul fills column 0 of the amplitude arrays; for charged particles
' FCouNF then reads that column to build columns 1 and 2, so FCoul must run first on the same
' angles. Angles arrive in degrees, and results go back through ByRef arrays that the caller
' sizes. A numerical failure shows a message box and returns early instead of raising an
' exception.
Imports System.Text

Module RenlalorSub

    ' use StringBuilder to return the results
    Public Declare Function GetPrivateProfileString Lib "kernel32" _
          Alias "GetPrivateProfileStringA" ( _
          ByVal lpApplicationName As String, _
          ByVal lpKeyName As String, _
          ByVal lpDefault As String, _
          ByVal lpReturnedString As System.Text.StringBuilder, _
          ByVal nSize As UInt32, _
          ByVal lpFileName As String) As UInt32
    ''' <summary>
    ''' Both declarations use the ANSI entry points, so strings are converted to the system code
    ''' page on the way in and out.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" _
          Alias "WritePrivateProfileStringA" ( _
          ByVal lpAppName As String, _
          ByVal lpKeyName As String, _
          ByVal lpString As String, _
          ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Fills SigmaL(0..Lmax) with Coulomb phase shifts. The L = 0 phase comes from one of three
    ''' formulas chosen by the size of |eta|. Each higher L adds Math.Atan(eta / L) to the previous
    ''' phase, with Sigma0 reused as the running value. SigmaL must hold at least Lmax + 1 elements.
    ''' With Lmax &lt;= 0 only SigmaL(0) is written.
    ''' </summary>
    Public Sub SigCou(eta As Double, Lmax As Integer, ByRef SigmaL As Double())
        Dim Sigma0 As Double
        Dim eta2 As Double
        Dim rr As Double
        Dim rr2 As Double
        Dim rr4 As Double
        ' Near-zero eta gives a zero phase. The middle branch covers |eta| below 10, and the last
        ' branch covers everything else.
        If Math.Abs(eta) < 0.0000000001 Then
            Sigma0 = 0.0
        ElseIf Math.Abs(eta) < 10.0 Then
            eta2 = eta * eta
            ' rr = eta^2 + 16 is the squared modulus of 4 + i*eta, so the series in 1/rr is
            ' evaluated four steps up. The arctangent line then brings the phase back down to L =
            ' 0 by subtracting atan(eta/k) for k = 1, 2 and 3.
            rr = eta2 + 16.0
            rr2 = rr * rr
            rr4 = rr2 * rr2
            Sigma0 = -(eta / (12.0 * rr)) * (1.0 + (eta2 - 48.0) / (30.0 * rr2) + ((eta2 - 160.0) * eta2 + 1280.0) / (105.0 * rr4))
            Sigma0 += -eta + (eta / 2.0) * Math.Log(rr)
            Sigma0 += 3.5 * Math.Atan(eta / 4.0) - (Math.Atan(eta) + Math.Atan(eta / 2.0) + Math.Atan(eta / 3.0))
        Else
            Dim rho As Double
            ' For large |eta| the correction is a series in odd powers of rho = 1/eta, up to the
            ' ninth.
            rho = 1.0 / eta
            Sigma0 = 0.7853981634 + eta * Math.Log(eta) - eta
            Sigma0 = Sigma0 - (rho / 12.0 + (rho ^ 3) / 360.0 + (rho ^ 5) / 1260.0 + (rho ^ 7) / 1680.0 + (rho ^ 9) / 1188.0)
        End If

        ' for Lmax>0
        SigmaL(0) = Sigma0
        If Lmax > 0 Then
            For L As Integer = 1 To Lmax
                ' Example: for eta = 1, SigmaL(1) = SigmaL(0) + 0.7854 and SigmaL(2) = SigmaL(1) +
                ' 0.4636.
                Sigma0 = Sigma0 + Math.Atan(eta / L)
                SigmaL(L) = Sigma0
            Next L
        End If

    End Sub

    ''' <summary>
    ''' Builds RenlalorMain.FacLog(n) = ln(n!) for n = 0..LmaxFacLog by summing ln n. This lets
    ''' Clebsh, ClebZ and ElEmFc form factorial ratios as exponentials of differences, without
    ''' forming huge factorials directly. Example: FacLog(3) = ln 1 + ln 2 + ln 3 = ln 6 ≈ 1.792.
    ''' FacLog must hold LmaxFacLog + 1 entries and must be filled before any of those functions is
    ''' called.
    ''' </summary>
    Public Sub CalFacLog() ' Calculate Log(n!) below LmaxFacLog ( see RenlalorMain)
        Dim n As Integer

        RenlalorMain.FacLog(0) = 0.0
        For n = 1 To RenlalorMain.LmaxFacLog
            RenlalorMain.FacLog(n) = RenlalorMain.FacLog(n - 1) + Math.Log(n)
        Next n
    End Sub

    ''' <summary>
    ''' Returns sqrt((LL-MM)! / (LL+MM)!) as the exponential of half the log-factorial difference.
    ''' It returns 0 when MM &gt; LL. Example: LL = 2, MM = 1 gives sqrt(1!/3!) = sqrt(1/6) ≈ 0.408.
    ''' LL + MM must not exceed RenlalorMain.LmaxFacLog.
    ''' </summary>
    Public Function ElEmFc(LL As Integer, MM As Integer) As Double 'calculates the elm factor electromagnetic terms
        ' 9.13 on p. 207 of Blatt amd Weisskopf
        Dim [ME] As Double
        [ME] = 0.0
        If LL >= MM Then
            [ME] = Math.Exp(0.5 * (RenlalorMain.FacLog(LL - MM) - RenlalorMain.FacLog(LL + MM)))
        End If
        ElEmFc = [ME]
    End Function

    ''' <summary>
    ''' Returns the Clebsch-Gordan coefficient &lt;j1 m1 j2 m2 | j3 m3&gt; for integer or
    ''' half-integer arguments; any failed selection rule leaves the result at 0. The arguments are
    ''' doubled into integers, and a Racah-type alternating sum is then evaluated in log space from
    ''' RenlalorMain.FacLog. The table must therefore reach j1 + j2 + j3 + 1 in physical units.
    ''' </summary>
    Public Function Clebsh(fj1 As Double, fm1 As Double, fj2 As Double, fm2 As Double, fj3 As Double, fm3 As Double) As Double
        ' much faster computation of C.G. coefficient
        Dim j1 As Integer, j2 As Integer, j3 As Integer
        Dim m1 As Integer, m2 As Integer, m3 As Integer

        Dim J12 As Integer, J13 As Integer, J23 As Integer
        Dim JJ1 As Integer, JJ2 As Integer, JJ3 As Integer, JJ4 As Integer
        Dim M1M3 As Integer, M2M3 As Integer
        Dim Narg As Integer, N1 As Integer, N2 As Integer
        Dim B1 As Integer, B2 As Integer, B3 As Integer
        Dim KMin As Integer
        Dim bb1 As Double, a As Double, Sig As Double
        Dim P As Integer
        Dim Q As Integer
        Dim kk As Integer

        ' Doubling turns half-integers into exact integers, e.g. j = 1/2 becomes 1 and m = -3/2
        ' becomes -3. All later parity and range tests work on these doubled values.
        j1 = CInt(fj1 * 2.0)
        j2 = CInt(fj2 * 2.0)
        j3 = CInt(fj3 * 2.0)
        m1 = CInt(fm1 * 2.0)
        m2 = CInt(fm2 * 2.0)
        m3 = CInt(fm3 * 2.0)

        Clebsh = 0.0
        If j1 < 0 Then GoTo over
        If j2 < 0 Then GoTo over
        If j3 < 0 Then GoTo over
        ' Selection rules: m1 + m2 = m3, an integer total, the triangle j1 + j2 >= j3 >= |j1 -
        ' j2|, j + m even (j and m both integer or both half-integer), and |m| <= j.
        If (m1 + m2) <> m3 Then GoTo over
        If (j1 + j2 + j3) Mod 2 > 0 Then GoTo over
        If (j1 + j2 - j3 < 0) Then GoTo over
        J23 = j3 - Math.Abs(j2 - j1)
        If J23 < 0 Then GoTo over
        If (j2 + m2) Mod 2 > 0 Then GoTo over
        If (j3 + m3) Mod 2 > 0 Then GoTo over

        If (j1 - Math.Abs(m1)) < 0 Then GoTo over
        If (j2 - Math.Abs(m2)) < 0 Then GoTo over
        If (j3 - Math.Abs(m3)) < 0 Then GoTo over

        ' trivial cases
        If j1 = 0 Then
            ' With j1 = 0 the checks above already force j3 = j2 and m3 = m2, so the coefficient
            ' is 1. The same holds with the roles swapped for j2 = 0.
            Clebsh = 1.0
            GoTo over
        End If
        If j2 = 0 Then
            Clebsh = 1.0
            GoTo over
        End If
        If j3 = 0 Then
            ' In physical units this is (-1)^(j1 - m1) / sqrt(2 j2 + 1), since j2 + 1 of the
            ' doubled value equals 2 j2 + 1. Here j1 - m1 is even, so the power is taken of a
            ' whole number.
            Clebsh = ((-1.0) ^ ((j1 - m1) / 2)) / Math.Sqrt(j2 + 1)
            GoTo over
        End If

        ' From here on the names hold physical, undoubled quantities. J23 = 2j3 + 1, P = j1 + j2 +
        ' j3, J12 = j1 + j2 - j3, J13 = j1 - j2 + j3 and JJ1 = -j1 + j2 + j3. M1M3/JJ2, M2M3/JJ3
        ' and N1/JJ4 are j + m and j - m for the three pairs.
        J23 = j3 + 1
        P = (j1 + j2 + j3) \ 2
        J12 = P - j3
        J13 = P - j2
        JJ1 = P - j1
        M1M3 = (j1 + m1) \ 2
        JJ2 = M1M3 - m1
        M2M3 = (j2 + m2) \ 2
        JJ3 = M2M3 - m2
        N1 = (j3 + m3) \ 2
        JJ4 = N1 - m3

        ' bb1 is half the log of the prefactor: (2j3 + 1) times the three triangle factorials and
        ' the six j±m factorials, over (j1 + j2 + j3 + 1)!. Each term of the sum is then exp(bb1
        ' minus the log of its own denominator).
        bb1 = Math.Log(J23)
        bb1 += -RenlalorMain.FacLog(P + 1) + RenlalorMain.FacLog(J12) + RenlalorMain.FacLog(J13) + RenlalorMain.FacLog(JJ1)
        bb1 += RenlalorMain.FacLog(M1M3) + RenlalorMain.FacLog(JJ2) + RenlalorMain.FacLog(M2M3) + RenlalorMain.FacLog(JJ3)
        bb1 += RenlalorMain.FacLog(N1) + RenlalorMain.FacLog(JJ4)
        bb1 = 0.5 * bb1

        ' Narg = j2 - j3 - m1 and N1 = j1 - j3 + m2. KMin and N2 bound the summation index so that
        ' none of the six factorial arguments in the loop (kk, B1, B2, B3, P, Q) is negative. If
        ' the range is empty the coefficient stays 0.
        Narg = (j2 - j3 - m1) \ 2
        N1 = (j1 - j3 + m2) \ 2
        KMin = 0
        If Narg > KMin Then KMin = Narg
        If N1 > KMin Then KMin = N1
        N2 = P - j3
        If N2 > JJ2 Then N2 = JJ2
        If N2 > M2M3 Then N2 = M2M3
        If N2 < KMin Then GoTo over
        a = ((-1.0) ^ KMin)
        ' Example: j1 = j2 = 1/2, m1 = 1/2, m2 = -1/2, j3 = 1, m3 = 0 gives bb1 = 0.5*ln(3/6) and
        ' KMin = N2 = 0. The single term is exp(bb1) = 0.7071, i.e. 1/sqrt(2).
        For kk = KMin To N2
            B1 = J12 - kk
            B2 = JJ2 - kk
            B3 = M2M3 - kk
            ' P and N1 are reused with new meanings: P becomes j3 - j2 + m1 + kk and Q becomes j3
            ' - j1 - m2 + kk.
            P = kk - Narg
            Q = kk - N1
            Sig = bb1 - RenlalorMain.FacLog(kk) - RenlalorMain.FacLog(B1) - RenlalorMain.FacLog(B2) - RenlalorMain.FacLog(B3)
            Sig = Sig - RenlalorMain.FacLog(P) - RenlalorMain.FacLog(Q)
            Clebsh = Clebsh + a * Math.Exp(Sig)
            a = -a
        Next kk
over:
    End Function

    ''' <summary>
    ''' Returns &lt;j1 0 j2 0 | j3 0&gt; for whole-number j values given in physical, not doubled,
    ''' units. It returns 0 for a value more than 0.1 from an integer, an odd sum j1 + j2 + j3, or a
    ''' broken triangle. The closed form for all-zero projections needs RenlalorMain.FacLog up to j1
    ''' + j2 + j3 + 1.
    ''' </summary>
    Public Function ClebZ(fj1 As Double, fj2 As Double, fj3 As Double) As Double
        Dim M1 As Integer
        Dim m2 As Integer
        Dim m3 As Integer

        Dim Js As Integer
        Dim P As Integer
        Dim Rr As Double

        ClebZ = 0.0
        M1 = CInt(fj1)
        m2 = CInt(fj2)
        m3 = CInt(fj3)

        Js = M1 + m2 + m3
        If Math.Abs(M1 - fj1) > 0.1 Then Exit Function
        If Math.Abs(m2 - fj2) > 0.1 Then Exit Function
        If Math.Abs(m3 - fj3) > 0.1 Then Exit Function
        If Js Mod 2 <> 0 Then Exit Function
        If m3 > M1 + m2 Then Exit Function
        If m3 < Math.Abs(M1 - m2) Then Exit Function

        ' With J = j1 + j2 + j3 = 2P, Rr first collects half the log of (2j3 + 1)(J - 2j3)!(J -
        ' 2j2)!(J - 2j1)!/(J + 1)!. It then adds the log of P!/((P - j1)!(P - j2)!(P - j3)!), and
        ' the sign is (-1)^(P - j3). Example: j1 = j2 = 1, j3 = 0 gives P = 1, Rr = ln(1/sqrt 3)
        ' and a result of -0.577.
        P = Js \ 2
        Rr = Math.Log(2 * m3 + 1)
        Rr += RenlalorMain.FacLog(M1 + m2 - m3) + RenlalorMain.FacLog(M1 + m3 - m2) + RenlalorMain.FacLog(m2 + m3 - M1)
        Rr = Rr - RenlalorMain.FacLog(Js + 1)
        Rr = Rr / 2 + RenlalorMain.FacLog(P) - RenlalorMain.FacLog(P - M1) - RenlalorMain.FacLog(P - m2) - RenlalorMain.FacLog(P - m3)
        ClebZ = ((-1) ^ (P - m3)) * Math.Exp(Rr)
    End Function

    ''' <summary>
    ''' Fills flc/fld with the regular functions F_L and dF_L/drho, and glc/gld with the irregular
    ''' G_L and dG_L/drho, for L = 0..LMAX. G_0 and G_1 come from an asymptotic expansion at a large
    ''' enough radius, carried inward to rho by Numerov integration with step drho. G_L then follows
    ''' by upward recurrence, and F_L by downward recurrence started from a Wronskian sum. All four
    ''' arrays need LMAX + 1 elements, and glc needs at least two. On failure a message box is shown
    ''' and the arrays are left partly filled.
    ''' </summary>
    Public Sub CoulFn(eta As Double, rho As Double, drho As Double, LMAX As Integer, ByRef flc As Double(), ByRef glc As Double(), ByRef fld As Double(), ByRef gld As Double())

        ' Subroutine CoulFn
        '     This program calculates the regular (f) and irregular (g) Coulomb
        '     wave function and their derivatives (fd=df/drho,gd=dg/drho) as
        '     functions of the variable rho, where eta is the Coulomb parameter
        '     and 'rho' is the product (wave number)*(radius).
        '     LMAX (up to the wavefunction for L=LMAX) is specified by the
        '     user for an array of these functions.
        '     The link to the Pascal program:  READ.ME.CoulFn.PAS .
        '     Latest Update: March 31, 2006  
        Dim sigma0 As Double
        Dim Rf As Double
        Dim rr2 As Double
        Dim rr4 As Double

        Dim deta As Double
        Dim eta_2 As Double
        Dim Ff As Double
        Dim rho1 As Double
        Dim ll As Integer
        Dim n_i As Integer
        Dim nn As Integer

        Dim gcp(2, 2) As Double
        Dim gcc As Double
        Dim ngauss As Integer

        Dim sumF As Double
        Dim sumG As Double
        Dim sumFd As Double
        Dim sumGd As Double
        Dim trmF As Double
        Dim trmG As Double
        Dim trmFd As Double
        Dim trmGd As Double

        Dim sig1_1 As Double
        Dim ee1 As Double
        Dim eee1 As Double
        Dim te1 As Double
        Dim tee1 As Double

        Dim gjm1 As Double
        Dim ff1 As Double
        Dim gccc As Double
        Dim ppp As Double
        Dim nnn As Integer
        Dim nn2 As Integer
        Dim el2nd As Double
        Dim rl1 As Double
        Dim parl As Double
        Dim a_l As Double
        Dim b_l As Double
        Dim dd0 As Double
        Dim pp As Double
        Dim P As Double
        Dim pd As Double
        Dim ss As Double
        Dim tl As Double
        Dim ArgF As Double
        Dim c12 As Integer

        ' deta = 2*eta and eta_2 = eta^2 enter the Coulomb term of the radial equation. Ff =
        ' sqrt(1 + eta^2) links G_0 and G_1.
        deta = eta + eta
        eta_2 = eta * eta

        Ff = Math.Sqrt(1.0 + eta_2)
        ' calculate sigma0
        If Math.Abs(eta) < 0.0000000001 Then
            sigma0 = 0.0
        ElseIf Math.Abs(eta) < 10.0 Then
            ' This is the same middle-range formula as SigCou. The resulting sigma0 enters the
            ' asymptotic phase at loop_end.
            Rf = eta_2 + 16.0
            rr2 = Rf * Rf
            rr4 = rr2 * rr2
            sigma0 = -(eta / (12.0 * Rf)) * (1.0 + (eta_2 - 48.0) / (30.0 * rr2) + ((eta_2 - 160.0) * eta_2 + 1280.0) / (105.0 * rr4))
            sigma0 += -eta + (eta / 2.0) * Math.Log(Rf)
            sigma0 += 3.5 * Math.Atan(eta / 4.0) - (Math.Atan(eta) + Math.Atan(eta / 2.0) + Math.Atan(eta / 3.0))
        Else
            Dim rho_1 As Double
            rho_1 = 1.0 / eta
            sigma0 = 0.7853981634 + eta * Math.Log(eta) - eta
            sigma0 = sigma0 - (rho_1 / 12.0 + (rho_1 ^ 3) / 360.0 + (rho_1 ^ 5) / 1260.0 + (rho_1 ^ 7) / 1680.0 + (rho_1 ^ 9) / 1188.0)
        End If

        ' The outer loop evaluates the asymptotic series twice, at a matching radius R and at R +
        ' drho. This gives the two neighbouring starting values that Numerov needs.
        rho1 = rho
        ll = 0
        For n_i = 1 To 2
            Do While ll <= 300
                ' The sums start from the leading terms F = 1, G = 0, F' = 0, G' = 1 - eta/rho1.
                ' The next 25 terms are each built from the previous pair through fn and ggg, and
                ' the derivative terms also subtract term/rho1.
                trmF = 1.0
                trmG = 0.0
                trmFd = 0.0
                trmGd = 1.0 - eta / rho1
                sumF = trmF
                sumG = trmG
                sumFd = trmFd
                sumGd = trmGd

                ' if rho large, use normal series
                If Math.Abs(eta) > 0.00000001 Then
                    ' For |eta| <= 1e-8 the series is skipped. The sums keep their leading values,
                    ' for which the test below passes at once.
                    For nn = 1 To 25
                        Dim n_f As Double
                        Dim e1 As Double
                        Dim e2 As Double
                        Dim e3 As Double
                        Dim fn As Double
                        Dim ggg As Double
                        Dim tF As Double
                        Dim tG As Double
                        Dim tFd As Double
                        Dim tGd As Double

                        n_f = nn
                        e1 = 2 * n_f - 1
                        e2 = n_f * (n_f - 1)
                        e3 = 2 * rho1 * n_f
                        fn = eta * e1 / e3
                        ggg = (eta_2 - e2) / e3

                        tF = fn * trmF - ggg * trmG
                        tG = fn * trmG + ggg * trmF
                        tFd = fn * trmFd - ggg * trmGd - tF / rho1
                        tGd = fn * trmGd + ggg * trmFd - tG / rho1
                        sumF = sumF + tF
                        sumG = sumG + tG
                        sumFd = sumFd + tFd
                        sumGd = sumGd + tGd
                        trmF = tF
                        trmG = tG
                        trmFd = tFd
                        trmGd = tGd
                    Next nn
                End If

                ' sumF*sumGd - sumFd*sumG should equal 1, and the radius is accepted when it lies
                ' within 1e-8 of 1. Otherwise the radius moves out by 20*drho and the series is
                ' retried, at most 301 times. The second pass (n_i = 2) is accepted without the
                ' test.
                If n_i > 1 OrElse Math.Abs(sumF * sumGd - sumFd * sumG - 1.0) < 0.00000001 Then GoTo loop_end

                rho1 = rho1 + 20.0 * drho
                ll = ll + 1
            Loop

            MessageBox.Show("** NO Convergence in COULFN ** NINC=" & Str(ll), "Error in CoulFn", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

loop_end:
            ' The series amplitudes are combined with the asymptotic phase sigma0 + rho1 -
            ' eta*ln(2*rho1) into G_0 and its derivative. gcp(1, n_i) holds G_0, and gcp(2, n_i)
            ' holds G_1 = ((eta + 1/rho1) G_0 - G_0') / sqrt(1 + eta^2).
            sig1_1 = sigma0 + rho1 - eta * Math.Log(2 * rho1)
            ee1 = Math.Sin(sig1_1)
            eee1 = Math.Cos(sig1_1)
            te1 = sumF * eee1 - sumG * ee1
            tee1 = sumFd * eee1 - sumGd * ee1
            gcp(1, n_i) = te1
            te1 = ((eta + 1.0 / rho1) * te1 - tee1) / Ff
            gcp(2, n_i) = te1

            rho1 = rho1 + drho
        Next n_i
        ' This undoes the drho added after each of the two passes, so rho1 again equals the
        ' matching radius R.
        rho1 = rho1 - drho * 2.0
        ' find two lowest L solutions

        If Math.Abs(rho1 - rho) < 0.0001 Then
            ' If no outward shift was needed, R is rho and G_0 and G_1 are used directly.
            glc(0) = gcp(1, 1)
            glc(1) = gcp(2, 1)
        Else
            Dim drho2 As Double
            Dim fnum As Double
            Dim frho As Double

            ' Numerov coefficients for G'' = (L(L+1)/r^2 + 2 eta/r - 1) G are fnum = 10*drho^2/12
            ' and frho = drho^2/12. Because R = rho + 20*ll*drho, ngauss = 20*ll; e.g. ll = 3
            ' gives 60 steps. The added 0.1 keeps the truncation from losing a step to rounding.
            drho2 = drho * drho
            fnum = 5.0 * drho2 / 6.0
            frho = fnum * 0.1
            ngauss = CInt(Int((rho1 - rho) / drho + 0.1))
            For n_i = 0 To 1
                Dim nl As Double
                Dim gcc1 As Double
                Dim gcc2 As Double
                Dim rht As Double
                Dim rht_1 As Double
                Dim rht_2 As Double
                Dim nr As Integer
                Dim g1 As Double
                Dim g2 As Double

                nl = n_i * (n_i + 1)

                ' In the starting pair, gcc2 is the value at R and gcc1 the value at R + drho. n_i
                ' = 0 integrates G_0 and n_i = 1 integrates G_1, with the L(L+1) term set through
                ' nl.
                If n_i = 0 Then
                    gcc1 = gcp(1, 2)
                    gcc2 = gcp(1, 1)
                Else
                    gcc1 = gcp(2, 2)
                    gcc2 = gcp(2, 1)
                End If

                rht = rho1 + drho
                rht_1 = rho1
                rht_2 = rho1 - drho

                ' Each step solves the Numerov relation for the value at rht_2, one drho further
                ' in. It then shifts the three radii and the two values down. After ngauss steps,
                ' gcc holds the function at rho.
                For nr = 1 To ngauss
                    g1 = 1.0 - frho * (nl / (rht_2 * rht_2) + deta / rht_2 - 1.0)
                    g2 = (1.0 - frho * (nl / (rht * rht) + deta / rht - 1.0)) / g1
                    gcc = (2.0 + fnum * (nl / (rht_1 * rht_1) + deta / rht_1 - 1.0)) / g1 * gcc2 - g2 * gcc1
                    gcc1 = gcc2
                    gcc2 = gcc
                    rht = rht_1
                    rht_1 = rht_2
                    rht_2 = rht_2 - drho
                Next nr

                glc(n_i) = gcc
            Next n_i
        End If

        ' G_0' at rho is recovered from G_0 and G_1 by inverting the relation used for gcp(2, .).
        gjm1 = glc(0)
        ff1 = (eta + 1.0 / rho) * gjm1 - Ff * glc(1)
        gld(0) = ff1

        ppp = 0.0
        gccc = 0.0
        nnn = LMAX
        n_i = 0
        ' The upward recurrence uses rl1 = sqrt(eta^2 + L^2)/L and parl = eta/L + L/rho to get G_L
        ' = b_l and G_L' = a_l from the L - 1 pair. Values up to LMAX are stored. Past LMAX the
        ' loop keeps going, up to about LMAX + 900 in three blocks of 300, to build the sums that
        ' fix F at LMAX.
        For nn2 = 1 To 3
            nnn = nnn + 300

            Do While n_i <= nnn
                n_i = n_i + 1

                el2nd = n_i
                rl1 = Math.Sqrt(eta_2 + el2nd * el2nd) / el2nd
                parl = eta / el2nd + el2nd / rho
                b_l = (parl * gjm1 - ff1) / rl1
                a_l = rl1 * gjm1 - parl * b_l

                If n_i > LMAX Then
                    ' By the Wronskian F_(L-1) G_L - F_L G_(L-1) = 1/rl1, each dd0 equals
                    ' F_(L-1)/G_(L-1) - F_L/G_L. As F/G falls towards 0 with rising L, gccc sums
                    ' to F_LMAX/G_LMAX, and ppp plays the same role for the derivatives. Both stop
                    ' once the latest term is below 1e-8 of its total.
                    dd0 = 1.0 / (rl1 * b_l * gjm1)
                    pp = (rl1 * rl1 - parl * parl) / (rl1 * a_l * ff1)
                    gccc = gccc + dd0
                    ppp = ppp + pp
                    gjm1 = b_l
                    ff1 = a_l
                    If Math.Abs(dd0 / gccc) < 0.00000001 And Math.Abs(pp / ppp) < 0.00000001 Then GoTo converged
                Else
                    gjm1 = b_l
                    ff1 = a_l
                    glc(n_i) = gjm1
                    gld(n_i) = ff1
                End If
            Loop
        Next nn2

        MessageBox.Show("** NO Convergence in COULFN ** LCONV=" & Str(nnn), "Error in CoulFn", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Exit Sub

converged:
        ' F_LMAX and F'_LMAX follow from the stored G values multiplied by those two sums.
        n_i = LMAX
        P = glc(n_i) * gccc
        pd = gld(n_i) * ppp
        flc(n_i) = P
        fld(n_i) = pd

        ' The downward recurrence gives F_L and F'_L from the L + 1 pair, with rl1 and parl taken
        ' at L + 1.
        For n_i = LMAX - 1 To 0 Step -1
            el2nd = n_i + 1
            rl1 = Math.Sqrt(eta_2 + el2nd * el2nd) / el2nd
            parl = eta / el2nd + el2nd / rho
            b_l = (parl * P + pd) / rl1
            a_l = parl * b_l - rl1 * P
            P = b_l
            pd = a_l
            flc(n_i) = P
            fld(n_i) = pd
        Next n_i

        ' Wronskian check
        ss = Ff
        ' Checks F_L G_(L+1) - F_(L+1) G_L against (L + 1)/sqrt((L + 1)^2 + eta^2) for L = 0..LMAX
        ' - 1. ss carries the square root from one L to the next, starting at sqrt(1 + eta^2). The
        ' first deviation above 1e-5 is reported and ends the routine.
        c12 = LMAX - 1
        For n_i = 0 To c12
            Dim ccc As Double
            el2nd = n_i + 1
            ccc = el2nd + 1.0
            tl = Math.Sqrt(ccc * ccc + eta_2)
            rl1 = el2nd / ss
            ArgF = flc(n_i) * glc(n_i + 1) - flc(n_i + 1) * glc(n_i) - rl1
            ss = tl
            If Math.Abs(ArgF) > 0.00001 Then ' if wronskian check fails
                MessageBox.Show("** Wronskian Check in COULFN **  L, WR=" & Str(n_i) & Str(ArgF), "Error in CoulFn", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Next n_i
    End Sub

    ''' <summary>
    ''' For each angle ThetaD(0..NTHmax) in degrees, fills column 0 of FCLR/FCLI with the real and
    ''' imaginary parts of ac/sin^2(theta/2) * exp(i*phase). Here ac = -eta/(2*fkay) and phase =
    ''' -eta*ln(sin^2(theta/2)) + 2*Sigma0. IDENT = 0 keeps this single term; IDENT = 1 adds the
    ''' same amplitude at 180 - theta, and any other nonzero IDENT subtracts it. Example: theta = 90
    ''' degrees gives sin^2 = 0.5, modulus eta/fkay and phase 0.693*eta + 2*Sigma0.
    ''' </summary>
    Public Sub FCoul(eta As Double, fkay As Double, IDENT As Integer, NTHmax As Integer, ByRef Sigma0 As Double, ThetaD() As Double, ByRef FCLR(,) As Double, ByRef FCLI(,) As Double)

        ' Subroutine FCoul()
        '   calculates Coulomb Amplitude f(theta) for Rutherford scattering
        '   and the Nuclear-Coulomb term from Rutherford scattering amplitude
        '   under the condition of -2*Sin(eta*Ln(Sin(theta/2)**2)+2*Sigma_0)/k --->
        '                         -2*eta/[k*Sin(theta/2)**2]*Exp(i*Phase)
        '   in m. fm.
        '
        '   INPUT
        'IDENT //= 0 ; When there are two identical particles in E.C.
        '           = 1 ; E.V. on C.M. //< 90 degrees
        '           = -1; E.V. on C.M. //> 90 degrees
        '   OUTPUT
        ' FCLR(NTHmax,2);                                The Nuclear-Coulomb term
        ' FCLI(NTHmax,2);   f(Theta)-->f(theta)+FCL(NTH,2)
        Dim factor As Double
        Dim ac As Double
        Dim ee1 As Double
        Dim phaze As Double

        ' pi/360 converts degrees to radians and halves the angle in one step.
        factor = Math.PI / 360.0
        ac = -eta / (2.0 * fkay)
        For NTH1 As Integer = 0 To NTHmax
            ee1 = Math.Sin(ThetaD(NTH1) * factor)
            ' The 1e-20 keeps theta = 0 from dividing by zero or taking ln(0); the amplitude there
            ' becomes very large instead.
            ee1 = ee1 * ee1 + 1.0E-20
            phaze = -eta * Math.Log(ee1) + 2.0 * Sigma0
            FCLR(NTH1, 0) = ac / ee1 * Math.Cos(phaze)
            FCLI(NTH1, 0) = ac / ee1 * Math.Sin(phaze)
            If (IDENT <> 0) Then  ' When there are two identical particles
                ee1 = Math.Sin((180.0 - ThetaD(NTH1)) * factor)
                ee1 = ee1 * ee1 + 1.0E-20
                phaze = -eta * Math.Log(ee1) + 2.0 * Sigma0
                If (IDENT = 1) Then
                    FCLR(NTH1, 0) = FCLR(NTH1, 0) + ac / ee1 * Math.Cos(phaze)
                    FCLI(NTH1, 0) = FCLI(NTH1, 0) + ac / ee1 * Math.Sin(phaze)
                Else
                    FCLR(NTH1, 0) = FCLR(NTH1, 0) - ac / ee1 * Math.Cos(phaze)
                    FCLI(NTH1, 0) = FCLI(NTH1, 0) - ac / ee1 * Math.Sin(phaze)
                End If
            End If
        Next NTH1
    End Sub

    ''' <summary>
    ''' For charged particles, splits the Rutherford amplitude already stored in column 0 by FCoul
    ''' (same angles) into two parts in columns 1 and 2. The split factor comes from a series in
    ''' sin^2(theta/2) up to 90 degrees and a series in cos^2(theta/2) beyond. If 1000 terms do not
    ''' converge, a message is shown and the routine returns, leaving later angles unset. For |eta|
    ''' &lt; 1e-5 column 0 is not read.
    ''' </summary>
    Public Sub FCouNF(eta As Double, fkay As Double, IDENT As Integer, NTHmax As Integer, ByRef Sigma0 As Double, ThetaD() As Double, ByRef FCLR(,) As Double, ByRef FCLI(,) As Double)
        '  Subroutine FCouNF()
        '   calculates Coulomb Amplitude f(theta) for Rutherford scattering
        '   and Gamow factor without resort to asymptotic or large-eta approximations.
        '
        'INPUT
        '  eta:  fkay =(k/2)*(1+A/Ap);for elastic scattering
        '           =(k/2)*Sqrt{A/Ap*[Aa/(A+Aa)]*[Ap/(A+Ap)]*[Ma/(Mp+Ma)]*[Mp/(Mp+Mb)]}
        '            for inelastic scattering
        'sigma0: Coulomb phase
        'IDENT //= 0 ; When there are two identical particles in E.C.
        '           = 1 ; E.V. on C.M. //< 90 degrees
        '           = -1; E.V. on C.M. //> 90 degrees
        '   OUTPUT
        ' FCLR(NTHmax,2);                                  //Nuclear-Coulomb term
        ' FCLI(NTHmax,2);   F(Thete)-->f(theta)+FCL(NTH,2) //Hypergeometr function

        Static Bossya As Integer
        ' cra and CI keep the backward-angle constant, and Bossya holds 8807 once it is computed.
        ' Because Bossya is set to 0 on each call, the constant is rebuilt at the first angle
        ' beyond 90 degrees in every call.
        Static cra As Double
        Static CI As Double

        Dim RR As Double
        Dim RP As Double
        Dim XP As Double
        Dim CC As Double
        Dim XA2 As Double
        Dim Aa2 As Double
        Dim Ba2 As Double
        Dim PhaseN As Double
        Dim PhaseC As Double
        Dim RL As Double
        Dim XL As Double
        Dim AA11 As Double
        Dim BB11 As Double
        Dim RCC As Double
        Dim XCC As Double
        Dim RS As Double
        Dim SX As Double
        Dim RA As Double
        Dim XA As Double
        Dim C1 As Double
        Dim RV As Double
        Dim PW As Double
        Dim RX As Double
        Dim XX As Double
        Dim FC1 As Double
        Dim CRe As Double
        Dim CIm As Double
        Dim EEta As Double
        Dim Factor As Double
        Dim Maxhyp As Integer

        Factor = Math.PI / 180.0
        Maxhyp = 1000
        Bossya = 0
        If Not (Math.Abs(eta) < 0.00001) Then
            ' For charged-particle Scattering with the conditions of eta /= 0
            '   eta=(Z*Q);  eta=0. for neutral particles
            For NTH As Integer = 0 To NTHmax
                ' --- Summation of series of Hypergeometr function Eq.(19)
                RR = Math.Pow(Math.Sin(ThetaD(NTH) * Factor / 2.0), 2) + 1.0E-30
                ' RR = sin^2(theta/2) <= 0.5 means theta <= 90 degrees. In that range the series
                ' terms shrink at least like powers of 1/2.
                If Not (RR > 0.5) Then
                    ' when 0< Theta < 90
                    RP = 1.0
                    XP = eta
                    CC = RP * RP + XP * XP
                    Aa2 = RP / CC
                    Ba2 = -XP / CC
                    XA2 = 1.0
                    ' Sums S = sum over n >= 0 of RR^n / (n + 1 + i*eta), with XA2 = RR^n. Each
                    ' term is split into real and imaginary parts by multiplying by the conjugate
                    ' over CC = |n + 1 + i*eta|^2. Summation stops once a term's squared modulus
                    ' is below 1e-20 of the sum's; RR = 0.5 needs about 33 terms.
                    For N1 As Integer = 1 To Maxhyp
                        XA2 = XA2 * RR
                        RP += 1.0
                        CC = RP * RP + XP * XP
                        AA11 = XA2 * RP / CC
                        BB11 = -XA2 * XP / CC
                        Aa2 += AA11
                        Ba2 += BB11
                        If (AA11 * AA11 + BB11 * BB11) / (Aa2 * Aa2 + Ba2 * Ba2) < 1.0E-20 Then GoTo LBct00
                    Next N1
                    MessageBox.Show("*** NO CONV. IN FCOUNF(1) ***", "Error in FCOUNF", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    ' Theta>90
                    If (Bossya <> 8807) Then
                        ' when first time, calculation of Euler coefficient
                        RL = 30.0 ' Multiples of PI are to be avoided
                        XL = eta
                        ' The constant is the asymptotic digamma series at z = 30 + i*eta: complex
                        ' log, minus 1/(2z), then the z^(-2), z^(-4) and z^(-6) terms through
                        ' exp(-2J*log z). The large real part keeps that series accurate.
                        Call CLog(RL, XL, CRe, CIm)
                        cra = CRe
                        CI = CIm
                        CC = RL * RL + XL * XL
                        C1 = -0.5
                        cra = cra + C1 * RL / CC
                        CI = CI - C1 * XL / CC
                        For J As Integer = 1 To 3
                            AA11 = -2 * J * CRe
                            BB11 = -2 * J * CIm
                            RCC = Math.Exp(AA11) * Math.Cos(BB11)
                            XCC = Math.Exp(AA11) * Math.Sin(BB11)
                            Select Case J
                                Case 1
                                    C1 = -1.0 / 12.0
                                Case 2
                                    C1 = 1.0 / 120.0
                                Case 3
                                    C1 = -1.0 / 252.0
                            End Select
                            cra = cra + C1 * RCC
                            CI = CI + C1 * XCC
                        Next J
                        ' Subtracting 1/(J + i*eta) for J = 1..29 steps the value down from 30 +
                        ' i*eta to 1 + i*eta.
                        For J As Integer = 1 To 29
                            RL = J
                            XL = eta
                            CC = RL * RL + XL * XL
                            cra = cra - RL / CC
                            CI = CI + XL / CC
                        Next J
                        Bossya = 8807
                    End If
                    ' Beyond 90 degrees the expansion variable is RV = cos^2(theta/2) = 1 - RR,
                    ' which is below 0.5. The 1e-30 keeps theta = 180 degrees away from ln(0). RA
                    ' + i*XA starts from -ln RV minus a fixed constant and the stored value.
                    RV = 1.0 - RR + 1.0E-30
                    PW = 1.0
                    RCC = 1.0
                    XCC = 0.0
                    RA = -Math.Log(RV) - 0.577215664901533 - cra
                    XA = -CI
                    Aa2 = RA
                    Ba2 = XA
                    ' Each step multiplies RCC + i*XCC by (1 + i*eta/n) to keep a running product,
                    ' and adds 1/n - 1/(n + i*eta) to RA + i*XA. It then adds product * (RA +
                    ' i*XA) * RV^n to the sum. The stop test is the same as in the forward branch.
                    For NTHi As Integer = 1 To Maxhyp
                        PW = PW * RV
                        XL = eta / NTHi
                        RS = RCC - XCC * XL
                        SX = RCC * XL + XCC
                        RCC = RS
                        XCC = SX
                        CC = NTHi * NTHi + eta * eta
                        XL = eta / CC
                        RL = XL * eta / NTHi
                        RA = RA + RL
                        XA = XA + XL
                        AA11 = (RCC * RA - XCC * XA) * PW
                        BB11 = (RCC * XA + XCC * RA) * PW
                        Aa2 = Aa2 + AA11
                        Ba2 = Ba2 + BB11
                        If (AA11 * AA11 + BB11 * BB11) / (Aa2 * Aa2 + Ba2 * Ba2) < 1.0E-20 Then GoTo LBct00
                    Next NTHi
                    MessageBox.Show("*** NO CONV. IN FCOUNF(2) ***", "Error in FCOUNF", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
LBct00:
                ' calculation of Nuclear-Coulomb term
                RL = RR * Math.Cos(eta * Math.Log(RR))
                XL = RR * Math.Sin(eta * Math.Log(RR))
                PhaseN = Aa2 * RL - Ba2 * XL
                PhaseC = Ba2 * RL + Aa2 * XL
                XL = 1.0 / (2.0 * Math.PI)
                Aa2 = -PhaseC * XL
                Ba2 = PhaseN * XL
                ' Add the NC term and Rutherford term
                RX = Math.Exp(-2.0 * Math.PI * eta)
                XX = 1.0 / (1.0 - RX)
                FC1 = -RX * XX
                RL = FCLR(NTH, 0)
                XL = FCLI(NTH, 0)
                FCLR(NTH, 1) = (XX - Aa2) * RL + Ba2 * XL
                FCLI(NTH, 1) = (XX - Aa2) * XL - Ba2 * RL
                FCLR(NTH, 2) = (FC1 + Aa2) * RL - Ba2 * XL
                FCLI(NTH, 2) = (FC1 + Aa2) * XL + Ba2 * RL
            Next NTH
        Else
            ' For neutral particle scattering
            ' when eta=0.
            EEta = 1.0 / (fkay * 2.0)
            ' In the neutral case the two columns are real and opposite,
            ' -1/(2*fkay*sin^2(theta/2)) and its negative, so they sum to zero.
            For NTH As Integer = 0 To NTHmax
                RR = Math.Pow(Math.Sin(ThetaD(NTH) * Factor / 2.0), 2) + 1.0E-20
                FCLR(NTH, 1) = -EEta / RR
                FCLI(NTH, 1) = 0.0
                FCLR(NTH, 2) = EEta / RR
                FCLI(NTH, 2) = 0.0
            Next NTH
        End If


    End Sub

    ''' <summary>
    ''' Returns the principal complex logarithm: the real part is half of ln(ZR^2 + ZI^2), and the
    ''' imaginary part is the angle in (-pi, pi]. Zero input returns 0 + 0i. The angle is
    ''' Atan(ZI/ZR), shifted by pi for ZR &lt; 0 and wrapped back into range. Example: -1 - i gives
    ''' pi/4 + pi = 5pi/4, which wraps to -3pi/4.
    ''' </summary>
    Public Sub CLog(ZR As Double, ZI As Double, ByRef CLogR As Double, ByRef ClogI As Double)

        'Complex Natural Logarithm [Log(ZR+i*(ZI))]
        ' ClogR=Real Part,   ClogI=Imaginary Part,

        Const TWOPI As Double = 2.0 * Math.PI

        CLogR = 0.0
        ClogI = 0.0
        If ZR = 0.0 And ZI = 0.0 Then
            Exit Sub
        End If
        CLogR = Math.Log(ZR * ZR + ZI * ZI) / 2.0
        ' ZR = 0 would divide by zero inside the arctangent, so the axis angles +pi/2 and -pi/2
        ' are set directly.
        If ZR = 0.0 Then
            If ZI > 0 Then
                ClogI = Math.PI / 2.0
            Else
                ClogI = -Math.PI / 2.0
            End If
            Exit Sub
        End If
        ClogI = Math.Atan(ZI / ZR)
        If ZR < 0 Then ClogI = ClogI + Math.PI
        If ClogI > Math.PI Then ClogI = ClogI - TWOPI
        If ClogI <= -Math.PI Then ClogI = ClogI + TWOPI

    End Sub

    ''' <summary>
    ''' Fills PLM(NTH, L, M) with associated Legendre functions of x = cos(theta), without a (-1)^M
    ''' sign, for M &lt;= min(MMAX, LMAX) and M &lt;= L &lt;= LMAX; the rest of the block is zeroed.
    ''' For each M the diagonal is (2M - 1)!! sin^M(theta), the next entry is x(2M + 1) times it,
    ''' and higher L follow the three-term upward recurrence. Example at theta = 60 degrees: P(2,0)
    ''' = (3*0.5*0.5 - 1)/2 = -0.125 and P(2,1) = 3*0.5*0.866 = 1.299.
    ''' </summary>
    Public Sub PlmFun(LMAX As Integer, MMAX As Integer, NTHmax As Integer, ThetaD() As Double, ByRef PLM(,,) As Double)
        ' Calculates Associated Legendre Polynomial
        ' That is, PLM(L,M,NTH), spherical harmonics only to a common factor;
        ' M = 0 to LMAX but M = 0 to MMAX for general J values but Note when
        ' J=0 or 1/2, MMAX<=1.  L = 0 to LMAX Note P(L,M,I) = 0 for M > L and
        ' P(0,0,I) = 1.  I=1 to NFIN and COS(THETAD(I))=X(I). THETA IS
        ' ASSUMED TO BE IN DEGREES AND IS CONVERTED TO RADIANS.
        ' HERE THETA IS TAKEN FROM 0 TO PI (RADIANS)
        ' USES REC RELATION OF LEGENDRES
        ' The associated Legendre function is defined for -1<X<1 by following

        ' Note only need m >0.  However for m <0, P(L,M)=P(L,-M).
        ' See Messiah for a good discussion.  Here, we compute |M|.

        ' NOTE:  P(L,-1) does not agree with some other definitions,
        ' e.g., see page 95 of Edmonds.

        ' Spherical Harmonics are defined as

        ' Y(L,M,Theta,Phi)=SQR[(2L+1)/(4 pi)]*
        '                   SQR[(L-M)!/(L+M)!]*Exp[(i*m*Phi]*
        '                   P(L,M,Cos(Theta)]
        '
        ' Y(L,-M,Theta,Phi) = SQR[(2L+1)/(4 pi)]*
        '                     (-1)**M*SQR[L-M)!/(L+M)!]*Exp[(-i*m*Phi]*
        '                     P(L,M,Cos(Theta)]
        'factor is (2*pi)/360, to convert degrees to radians
        Dim factor As Double
        Dim PFact As Double
        Dim PSFact As Double
        factor = Math.PI / 180.0

        ' some common quantities including the argument of P(L,M,X=Cos(Theta))
        For NTH As Integer = 0 To NTHmax
            Dim ARG As Double
            Dim X As Double
            Dim S As Double
            Dim il As Integer

            For M As Integer = 0 To MMAX
                For L As Integer = 0 To LMAX
                    PLM(NTH, L, M) = 0.0
                Next L
            Next M
            ARG = ThetaD(NTH) * factor
            X = Math.Cos(ARG)
            ' Abs keeps sin(theta) non-negative, matching theta between 0 and 180 degrees.
            S = Math.Abs(Math.Sin(ARG))
            PFact = 1.0
            PSFact = 1.0
            If (MMAX < LMAX) Then
                il = MMAX
            Else
                il = LMAX
            End If
            If (il >= 0) Then
                ' Now for L generate the associated Legendre polynomials
                For L As Integer = 0 To il
                    ' PFact accumulates the double factorial (2L - 1)!! and PSFact the power
                    ' sin^L. Both are reset to 1 for each angle, so L must run in increasing
                    ' order.
                    If L > 0 Then
                        PFact = PFact * (2 * L - 1)
                        PSFact = PSFact * S
                    End If
                    ' Generates the diagonal of p(L,m,x)
                    PLM(NTH, L, L) = PFact * PSFact
                    ' generates the next p(L,l,x) element
                    If LMAX > L Then
                        PLM(NTH, L + 1, L) = X * (2 * L + 1) * PLM(NTH, L, L)
                        For LL As Integer = L + 2 To LMAX  'Note arrays here start from 0
                            PLM(NTH, LL, L) = ((2 * LL - 1) * X * PLM(NTH, LL - 1, L) - (LL + L - 1) * PLM(NTH, LL - 2, L)) / (LL - L)
                        Next LL
                    End If
                Next L
            End If
        Next NTH
    End Sub

    ''' <summary>
    ''' Fills QLM(NTH, L, M) with associated Legendre functions of the second kind of x = cos(theta)
    ''' for M = 0..MMAX and L = 0..LMAX. Away from the poles, each M column is seeded with its L = 0
    ''' and L = 1 values, taken directly for M &lt;= 2 and from column M - 1 for M &gt;= 3. Each
    ''' column is then filled by recurrences in L and from column M - 1, so columns are built in
    ''' increasing M. Example at theta = 60 degrees: Q(0,0) ≈ 0.549 and Q(1,0) ≈ -0.725.
    ''' </summary>
    Public Sub QlmFun(LMAX As Integer, MMAX As Integer, NTHmax As Integer, ByRef ThetaD() As Double, ByRef QLM(,,) As Double)
        ' Calculates Associated Legendre function of second kind
        ' from H.T. Davis, Tables of the Mathematical Functions, Vol.2,
        ' Chapter XI.
        ' That is, calculates QLM(L,M,NTH), spherical harmonics only to
        ' a common factor;  M=0 to LMAX but m=0 to MMAX for general 2J
        ' values but Note when 2J=1 or 0, MMAX<=1.
        ' That is, calculates only |M| quantity.
        ' L=0 to LMAX.
        ' For NTH=1 to NFIN with ThetaD(NTH)=THETA.
        ' NOTE a common factor: 1/[(L-M)!*(L+M)!].
        ' NOTE the negative m-values have no meanings.
        ' THETA is assumed to be in degrees and is converted to radians.
        ' Here theta is taken from 0 to Pi (radians).

        'Functions are:  Q_L^m(x), m=0,...,L, x=Cos\theta.
        ' Note THETA=0 or PI will give INFINITY because of polar singularity.
        ' singularity at theta=0 and 180 degrees.
        ' Factor is (2*Pi)/360, to convert degrees to radians.

        Const INFINITY As Double = 1.0E+30
        Dim Factor As Double

        Factor = Math.PI / 180.0
        Dim x As Double
        Dim s As Double
        Dim ARG As Double
        Dim s2 As Double
        Dim Rect As Double
        Dim ArgL As Double
        For NTH As Integer = 0 To NTHmax
            Dim il As Integer
            For M As Integer = 0 To MMAX
                For L As Integer = 0 To LMAX
                    QLM(NTH, L, M) = 0.0
                Next L
            Next M
            ARG = ThetaD(NTH) * Factor
            x = Math.Cos(ARG)
            s = Math.Abs(Math.Sin(ARG))
            ' to prevent Underflow that occurs when sin(theta)=0 -->Infinity.
            If s <= 0.0000000001 Then
                ' At the poles every entry is set to 1e30. For x <= 0 (theta = 180 degrees) it
                ' carries the sign (-1)^(L + M + 1), e.g. L = M = 0 gives -1e30.
                For M As Integer = 0 To MMAX
                    For L As Integer = 0 To LMAX
                        Rect = INFINITY
                        If x <= 0.0 Then
                            Rect = INFINITY * ((-1.0) ^ (L + M + 1))
                            QLM(NTH, L, M) = Rect
                        Else
                            QLM(NTH, L, M) = Rect
                        End If
                    Next L
                Next M
            Else
                ' ArgL = 0.5*ln((1 + x)/(1 - x)) is Q(0,0). s2 = sin^2 serves the M = 2 seeds.
                ArgL = Math.Log((1 + x) / (1 - x)) / 2.0
                s2 = s * s ' to prevent spurious overflow.
                For M As Integer = 0 To MMAX
                    If M = 0 Then
                        QLM(NTH, 0, 0) = ArgL
                        QLM(NTH, 1, 0) = x * ArgL - 1.0
                    ElseIf M = 1 Then
                        QLM(NTH, 0, 1) = 1.0 / s
                        QLM(NTH, 1, 1) = s * ArgL + x / s
                    ElseIf M = 2 Then
                        QLM(NTH, 0, 2) = 2.0 * x / s2
                        QLM(NTH, 1, 2) = 2.0 / s2
                    Else
                        ' For M >= 3 the L = 0 and L = 1 seeds are built from column M - 1 and
                        ' divided by sin(theta).
                        QLM(NTH, 0, M) = (M * x * QLM(NTH, 0, M - 1) + (M - 2) * QLM(NTH, 1, M - 1)) / s
                        QLM(NTH, 1, M) = (M * QLM(NTH, 0, M - 1) - (2 - M) * x * QLM(NTH, 1, M - 1)) / s
                    End If
                    ' Rows 2 to M - 1 use the three-term recurrence in L. There L - M is negative
                    ' but never zero.
                    For L As Integer = 2 To M - 1
                        QLM(NTH, L, M) = ((2 * L - 1) * x * QLM(NTH, L - 1, M) - (L + M - 1) * QLM(NTH, L - 2, M)) / (L - M)
                    Next L
                    ' Rows from max(2, M) to M + 1 come from column M - 1 through a recurrence in
                    ' M. For M = 0 this range is empty, and for M = 1 it is just L = 2.
                    If M < 2 Then
                        il = 2
                    Else
                        il = M
                    End If
                    For L As Integer = il To M + 1
                        QLM(NTH, L, M) = ((L + M - 1) * QLM(NTH, L - 1, M - 1) - (L - M + 1) * x * QLM(NTH, L, M - 1)) / s
                    Next L
                    ' The remaining rows up to LMAX use the upward three-term recurrence from the
                    ' two rows below.
                    For L As Integer = M + 2 To LMAX
                        QLM(NTH, L, M) = ((2 * L - 1) * x * QLM(NTH, L - 1, M) - (L + M - 1) * QLM(NTH, L - 2, M)) / (L - M)
                    Next L
                Next M
            End If
        Next NTH
    End Sub

    ''' <summary>
    ''' Interpolates column KK of YYold, sampled at x = DXold*k for k = 0..NMAXold, onto x = DXnew*k
    ''' for k = 0..NMAXnew, writing YYnew. If the new grid reaches beyond the old one, a message is
    ''' shown and YYnew is left unchanged. Equal steps, within a relative 1e-5, copy the values
    ''' directly. Otherwise each new point uses four-point Lagrange interpolation, which needs
    ''' NMAXold &gt;= 3.
    ''' </summary>
    Public Sub Hokan(YYold As Double(,), KK As Integer, DXold As Double, DXnew As Double, NMAXold As Integer, NMAXnew As Integer, ByRef YYnew As Double())
        ' Hokan wo suru
        Dim Rnew As Double
        Dim Rold As Double
        Rnew = DXnew * NMAXnew
        Rold = DXold * NMAXold
        If (Rnew > Rold) Then
            MessageBox.Show("*** Rnew > Rold ***" & vbCrLf & "Rnew=" & Rnew & "  Rold=" & Rold, "Error in HOKAN", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If (Math.Abs((DXold - DXnew) / DXnew) > 0.00001) Then
            ' When old and new XX-grids are different
            Dim X1 As Double, X2 As Double, X3 As Double, X4 As Double
            Dim Y1 As Double, Y2 As Double, Y3 As Double, Y4 As Double
            Dim RKnt As Double
            For KN As Integer = 0 To NMAXnew
                Dim Rx As Double
                Dim jk1 As Integer

                Rx = DXnew * KN
                ' jk1 is the old index one below the point, so the target normally sits between
                ' the second and third of the four nodes. The 0.01 absorbs rounding when Rx falls
                ' on an old node, and jk1 is clamped near both ends so all four nodes exist.
                ' Example: DXold = 0.1, DXnew = 0.05, KN = 7 gives Rx = 0.35, jk1 = 2 and nodes
                ' 0.2, 0.3, 0.4, 0.5.
                jk1 = CInt(Int((Rx / DXold) + 0.01) - 1)
                If (jk1 < 0) Then jk1 = 0
                If (jk1 > NMAXold - 3) Then jk1 = NMAXold - 3
                X1 = DXold * jk1
                X2 = X1 + DXold
                X3 = X2 + DXold
                X4 = X3 + DXold
                Y1 = Rx - X1
                Y2 = Rx - X2
                Y3 = Rx - X3
                Y4 = Rx - X4

                ' Each old value is weighted by the product of (Rx - other node)/(this node -
                ' other node) over the other three nodes.
                RKnt = Y2 / (X1 - X2) * Y3 / (X1 - X3) * Y4 / (X1 - X4) * YYold(jk1, KK) + Y1 / (X2 - X1) * Y3 / (X2 - X3) * Y4 / (X2 - X4) * YYold(jk1 + 1, KK) + Y1 / (X3 - X1) * Y2 / (X3 - X2) * Y4 / (X3 - X4) * YYold(jk1 + 2, KK) + Y1 / (X4 - X1) * Y2 / (X4 - X2) * Y3 / (X4 - X3) * YYold(jk1 + 3, KK)

                YYnew(KN) = RKnt
            Next KN
        Else
            ' when old and new XX-grids are same
            For KN As Integer = 0 To NMAXnew
                YYnew(KN) = YYold(KN, KK)
            Next KN
        End If
    End Sub

    ''' <summary>
    ''' Returns the element symbol for charge ZZ. Mass AM is used only to reject non-positive masses
    ''' and to name hydrogen isotopes. Both are rounded half away from zero, so 1.5 becomes 2. Z = 0
    ''' gives "n", and Z = 1 with mass 1, 2 or 3 gives "p", "d" or "t". A Z outside the table, or a
    ''' mass &lt;= 0, gives "??".
    ''' </summary>
    Public Function Elements(AM As Double, ZZ As Double) As String
        Dim n As Integer
        ' The table packs one space-padded two-character symbol per element, so its length over 2
        ' is the highest Z it covers.
        n = CInt(Len(" HHeLiBe B C N O FNeNaMgAlSi P SClAr KCaScTi VCrMnFeCoNiCuZnGaGeAsSeBrKrRbSr YZrNbMoTcRuRhPdAgCdInSnSbTe IXeCsBaLaCePrNdPmSmEuGdTbDyHoErTmYbLuHfTa WReOsIrPtAuHgTlPbBiPoAtRnFrRaAcThPa UNpPuAmCmBkCfEsFmMdNoLrRfDbSgBhHsMtDsRgCnNhFlMcLvTsOg") / 2)

        Dim aa As Integer
        Dim Z As Integer

        aa = CInt(Math.Round(AM, MidpointRounding.AwayFromZero))
        Z = CInt(Math.Round(ZZ, MidpointRounding.AwayFromZero))
        If aa <= 0 Then
            Elements = "??"
        ElseIf Z = 0 Then
            ' neutron
            Elements = " n"
        ElseIf Z > 0 And Z <= n Then
            ' Symbol Z starts at character 2Z - 1. Example: Z = 6 takes characters 11-12, " C",
            ' which Trim turns into "C".
            Elements = Mid(" HHeLiBe B C N O FNeNaMgAlSi P SClAr KCaScTi VCrMnFeCoNiCuZnGaGeAsSeBrKrRbSr YZrNbMoTcRuRhPdAgCdInSnSbTe IXeCsBaLaCePrNdPmSmEuGdTbDyHoErTmYbLuHfTa WReOsIrPtAuHgTlPbBiPoAtRnFrRaAcThPa UNpPuAmCmBkCfEsFmMdNoLrRfDbSgBhHsMtDsRgCnNhFlMcLvTsOg", 2 * Z - 2 + 1, 2)
            ' Z= 1 2 3 4 5 6 7 8 9 10 11 12 13 14 15 16 17 18 19 20
            ' sym=  H He Li Be  B  C  N  O  F  Ne Na Mg Al Si P  S  Cl Ar K  Ca
            If Z = 1 And aa <= 3 Then
                ' The isotope names use the same two-character layout by mass number; e.g. aa = 2
                ' gives " d".
                Elements = Mid(" p d t", 2 * aa - 1, 2)
            End If
        Else
            Elements = "??"
        End If

        Elements = Trim(Elements)
    End Function

    ''' <summary>
    ''' Reads a key through the ANSI profile API into a 1024-character buffer, with an empty default
    ''' so a missing key or section yields an empty string. Longer values are cut to fit the buffer.
    ''' Everything from the first ";" on is dropped and the rest trimmed, so "12.5 ; note" returns
    ''' "12.5".
    ''' </summary>
    Public Function GetIniString(lpSection As String, lpKeyName As String, lpFileName As String) As String
        ' Returns  the value of lpKeyName specified under lpSection in lpFileName.
        Dim SB As New StringBuilder(1024)
        Dim S As String
        Dim l As Integer
        GetPrivateProfileString(lpSection, lpKeyName, "", SB, CUInt(SB.Capacity), lpFileName)
        S = SB.ToString
        l = InStr(S, ";")   ' remove comments
        If l > 0 Then S = Left(S, l - 1)
        Return Trim(S)      ' for leading and trailing blank
    End Function

    ''' <summary>
    ''' The API's nonzero success code becomes True, and a zero return becomes False.
    ''' </summary>
    Public Function WriteIniString(lpSection As String, lpKeyName As String, lpValue As String, lpFileName As String) As Boolean
        ' Sets the value of lpkeyName under lpSection in lpFileName
        WriteIniString = WritePrivateProfileString(lpSection, lpKeyName, lpValue, lpFileName) <> 0
    End Function

End Module
