' Renders one of three plain-text reports from values held on the frmMain passed in: radial
' potentials with their volume integrals and RMS radii, S-matrix elements with phases, or angular
' cross sections. The constructor stores that form and a PforR selector. The Load handler sizes
' the window for the selector, then presses Button1 in code so the first report appears at once.
' Button1 dispatches on the selector, and the potential and cross-section reports read TextBox2 as
' a row stride. Button2 copies the whole report to the clipboard.
Imports System.Math
Imports System.Text

Public Class frmOutput

    Dim f As frmMain
    ''' <summary>
    ''' The selector is compared against PforR members in both Load and Button1, so any other value
    ''' leaves the designer size and builds no report.
    ''' </summary>
    Dim Ksw As Integer


    Public Sub New(ByVal ff As frmMain, ByVal kk As Integer)
        Call MyBase.New()
        Me.InitializeComponent()
        f = ff
        Ksw = kk

    End Sub


    ''' <summary>
    ''' Lists radius indices 0 to f.NRmax at TextBox2's stride, then volume integrals (total and per
    ''' Pmass*Tmass) and RMS radii from VolInt, which always use every point.
    ''' </summary>
    Private Sub PotOutput()

        Dim txt As TextBox = Me.TextBox1
        Dim fmt1 As String = "{0,7:0.000}"
        Dim fmt2 As String = "{0,14:0.000000e+00}"
        Dim sb As New StringBuilder(16000)
        Dim i As Integer
        Dim fjr, fji, fjrs, fjis As Double
        Dim rjr, rji, rjrs, rjis As Double
        Dim fmt3 As String = "{0,14:0.000000}"

        ' --- check Step-data ---
        If Integer.TryParse(TextBox2.Text, i) Then
            If i <= 0 Then
                i = 1
                TextBox2.Text = 1
            End If
        Else
            i = 1
            TextBox2.Text = 1
        End If

        ' --- list central potential strength ---
        sb.Append("    R   ")
        sb.Append("      VVV     ")
        sb.Append("      WWW     ")
        sb.Append("      VVS     ")
        sb.Append("      WWS     ")
        sb.Append("      VCL     ")
        sb.Append(vbCrLf)

        For k As Integer = 0 To f.NRmax Step i
            ' Radius is index times f.DR; with DR 0.1 and stride 5 the rows read 0.000, 0.500,
            ' 1.000 and so on.
            sb.Append(String.Format(fmt1, k * f.DR))
            sb.Append(String.Format(fmt2, f.VVV(k)))
            sb.Append(String.Format(fmt2, f.WWW(k)))
            sb.Append(String.Format(fmt2, f.VVS(k)))
            sb.Append(String.Format(fmt2, f.WWS(k)))
            sb.Append(String.Format(fmt2, f.VCL(k)))
            sb.Append(vbCrLf)
        Next

        ' --- list integrated potential values ---
        VolInt(fjr, fji, fjrs, fjis, rjr, rji, rjrs, rjis)

        sb.Append(vbCrLf)
        sb.Append("--- Volume Intgral ---")
        sb.Append(vbCrLf)

        ' Total Integral
        sb.Append("Total  ")
        sb.Append(String.Format(fmt2, fjr))
        sb.Append(String.Format(fmt2, fji))
        sb.Append(String.Format(fmt2, fjrs))
        sb.Append(String.Format(fmt2, fjis))
        sb.Append("  MeV*fm^3")
        sb.Append(vbCrLf)

        ' Per Nucleon Integral 
        Dim xx As Double
        ' Per-nucleon divisor, e.g. Pmass 4 and Tmass 40 give 160, so a total of -64000 prints as
        ' -400; Double division means a zero product prints Infinity or NaN instead of throwing.
        xx = f.Pmass * f.Tmass

        sb.Append("/nucl. ")
        sb.Append(String.Format(fmt2, fjr / xx))
        sb.Append(String.Format(fmt2, fji / xx))
        sb.Append(String.Format(fmt2, fjrs / xx))
        sb.Append(String.Format(fmt2, fjis / xx))
        sb.Append("  MeV*fm^3")
        sb.Append(vbCrLf)

        sb.Append(vbCrLf)
        sb.Append("--- Root Mean Square Radius ---")
        sb.Append(vbCrLf)

        ' RMS Radius
        sb.Append("RMSR   ")
        sb.Append(String.Format(fmt3, rjr))
        sb.Append(String.Format(fmt3, rji))
        sb.Append(String.Format(fmt3, rjrs))
        sb.Append(String.Format(fmt3, rjis))
        sb.Append("   fm")
        sb.Append(vbCrLf)


        txt.Text = sb.ToString()

    End Sub


    ''' <summary>
    ''' For each spin offset j1 = j - Pspin, lists every partial wave L from Lmin to Lmax by Ldel
    ''' whose J = L + j1 passes the triangle rule, with |S|, phase and the complex S-matrix.
    ''' </summary>
    Private Sub SmatOutput()

        Dim txt As TextBox = TextBox1
        Dim fmt1 As String = "+0.0;-0.0"
        Dim fmt2 As String = "{0,7:0.0}"
        Dim fmt3 As String = "{0,9:0.000}"
        Dim fmt4 As String = "{0,14:0.000000e+00}"
        Dim fmt5 As String = "{0,4:0}"
        Dim sb As New StringBuilder(16000)
        Dim j1 As Double
        Dim jj As Double
        Dim smr, smi, phs As Double

        ' The +0.1 keeps Int from truncating 2*Pspin just below an integer; Pspin 0.5 gives j = 0
        ' and 1, so j1 = -0.5 and +0.5.
        For j As Integer = 0 To Int(f.Pspin * 2 + 0.1) Step 1

            j1 = j - f.Pspin

            ' --- heading ---
            sb.Append("===  J = L " + j1.ToString(fmt1) + "  ===")
            sb.Append(vbCrLf)
            sb.Append("  LL    JJ      abs(S)      delta          S-matrix")
            sb.Append(vbCrLf)

            ' --- listing of ordered S-matrices
            For l As Integer = f.Lmin To f.Lmax Step f.Ldel

                jj = l + j1

                ' --- triangular confirmation ---
                If jj < Abs(l - f.Pspin) - 0.1 _
                    Or jj > l + f.Pspin + 0.1 Then
                    Continue For
                End If

                ' The second S-matrix index is the offset column j, not J itself; SMabs uses the
                ' same pair.
                smr = f.SmatR(l, j)
                smi = f.SmatI(l, j)
                ' PhsCal returns half the S-matrix argument, in degrees.
                phs = PhsCal(smr, smi)

                ' Appendend to the text string 
                sb.Append(String.Format(fmt5, l))
                sb.Append(String.Format(fmt2, l + j1))
                sb.Append(String.Format(fmt4, f.SMabs(l, j)))
                sb.Append(String.Format(fmt3, phs))
                sb.Append(String.Format(fmt4, smr))
                sb.Append(String.Format(fmt4, smi))

                sb.Append(vbCrLf)

            Next

        Next

        ' --- put outputs to textbox1 ---
        txt.Text = sb.ToString()

    End Sub


    ''' <summary>
    ''' Lists angle indices 0 to f.NTHmax at TextBox2's stride using column 0 of each cross-section
    ''' array, then the total elastic and reaction values, and, when KntlNF is positive, a second
    ''' table from columns 1 and 2 headed near and far.
    ''' </summary>
    Private Sub XsecOutput()

        Dim txt As TextBox = TextBox1
        Dim fmt1 As String = "{0,8:0.000}"
        Dim fmt2 As String = "{0,9:0.00000}"
        Dim fmt3 As String = "{0,10:0.00000}"
        Dim fmt4 As String = "{0,14:0.000000e+00}"
        Dim sb As New StringBuilder(16000)
        Dim i As Integer

        ' --- check Step-data ---
        If Integer.TryParse(TextBox2.Text, i) Then
            If i <= 0 Then
                i = 1
                TextBox2.Text = 1
            End If
        Else
            i = 1
            TextBox2.Text = 1
        End If


        ' --- list central potential strength ---
        sb.Append("  Theta ")
        sb.Append("    abs-X     ")
        sb.Append("   absX/RutX  ")
        sb.Append("     RutX     ")
        sb.Append("   Pol   ")
        sb.Append(vbCrLf)

        For k As Integer = 0 To f.NTHmax Step i
            sb.Append(String.Format(fmt1, f.ThetaD(k)))
            sb.Append(String.Format(fmt4, f.AXsc(k, 0)))
            sb.Append(String.Format(fmt4, f.RXsc(k, 0)))
            sb.Append(String.Format(fmt4, f.RutX(k, 0)))
            sb.Append(String.Format(fmt2, f.Pol(k, 0)))
            sb.Append(vbCrLf)
        Next

        ' --- total cross section ---
        sb.Append(vbCrLf)
        sb.Append("--- Total Cross Section ---")
        sb.Append(vbCrLf)

        sb.Append("Nuclear Elastic :" + String.Format(fmt4, f.TotELX) + "   mb")
        sb.Append(vbCrLf)
        sb.Append("    Reaction    :" + String.Format(fmt4, f.ReacX) + "   mb")
        sb.Append(vbCrLf)
        sb.Append(vbCrLf)

        ' --- Array-X (Coulomb-Nuclear interference) ---
        If f.KntlNF > 0 Then

            sb.Append("        ")
            sb.Append(" --------- abs-X ---------- ")
            sb.Append(" -------- absX/RutX ------- ")
            sb.Append(" --------- Rut-X ---------- ")
            sb.Append(" --- Polarization -- ")
            sb.Append(vbCrLf)
            sb.Append("  Theta ")
            sb.Append("     (near)          (far)  ")
            sb.Append("     (near)          (far)  ")
            sb.Append("     (near)          (far)  ")
            sb.Append("  (near)     (far)  ")
            sb.Append(vbCrLf)

            ' The near/far table reuses the same stride as the first table, so both list the same
            ' angles.
            For k As Integer = 0 To f.NTHmax Step i
                sb.Append(String.Format(fmt1, f.ThetaD(k)))
                sb.Append(String.Format(fmt4, f.AXsc(k, 1)))
                sb.Append(String.Format(fmt4, f.AXsc(k, 2)))
                sb.Append(String.Format(fmt4, f.RXsc(k, 1)))
                sb.Append(String.Format(fmt4, f.RXsc(k, 2)))
                sb.Append(String.Format(fmt4, f.RutX(k, 1)))
                sb.Append(String.Format(fmt4, f.RutX(k, 2)))
                sb.Append(String.Format(fmt3, f.Pol(k, 1)))
                sb.Append(String.Format(fmt3, f.Pol(k, 2)))
                sb.Append(vbCrLf)
            Next

        End If

        txt.Text = sb.ToString()

    End Sub


    ''' <summary>
    ''' Returns half of the argument of SMR + i*SMI in degrees: the angle is folded into 0 to 360
    ''' before halving, so results lie in 0 to 180. E.g. SMR 0.5, SMI -0.5: Atan gives -45, adding
    ''' 360 makes 315, and the result is 157.5.
    ''' </summary>
    Private Function PhsCal(ByVal SMR As Double, ByVal SMI As Double) As Double
        Dim fazz, TANP As Double
        ' --- S-matrix phase ---
        If SMR = 0.0 Then
            ' A zero real part is handled here to avoid dividing by it: a non-negative SMI gives
            ' 90 (result 45), a negative one 270 (result 135).
            fazz = If(SMI >= 0, 90.0, 270.0)
            PhsCal = fazz / 2.0
        Else
            TANP = Atan(SMI / SMR)
            fazz = TANP * 180.0 / PI
            ' Atan only covers -90 to 90, so a negative real part moves the angle to the left
            ' half-plane; SMR -1, SMI 0 gives 180, result 90.
            If SMR < 0.0 Then
                fazz = fazz + 180.0
            End If
            If fazz > 360.0 Then
                fazz = fazz - 360.0
            End If
            If fazz < 0.0 Then
                fazz = fazz + 360.0
            End If
            fazz = fazz / 2.0
            PhsCal = fazz
        End If

    End Function


    ' --- Volume Integral Calculation ---
    Private Sub VolInt(ByRef FJR As Double, ByRef FJI As Double,
    ByRef FJRS As Double, ByRef FJIS As Double,
    ByRef RJR As Double, ByRef RJI As Double,
    ByRef RJRS As Double, ByRef RJIS As Double)

        ' Sums run to index NRmax+3, so the four potential arrays on f must hold at least NRmax+4
        ' entries or indexing throws.
        Dim IJ As Integer = f.NRmax + 3
        Dim R, RR, DDEL, RRR As Double

        FJR = 0.0 : FJI = 0.0 : FJRS = 0.0 : FJIS = 0.0
        RJR = 0.0 : RJI = 0.0 : RJRS = 0.0 : RJIS = 0.0

        ' Rectangle-rule sums of V*r^2 and V*r^4 at r = i*DR for each of the four potential parts.
        For i As Integer = 0 To IJ ' All the central potense magnitureds

            R = f.DR * i
            RR = R * R
            RRR = RR * RR

            FJR = FJR + f.VVV(i) * RR
            FJI = FJI + f.WWW(i) * RR
            FJRS = FJRS + f.VVS(i) * RR
            FJIS = FJIS + f.WWS(i) * RR

            RJR = RJR + f.VVV(i) * RRR
            RJI = RJI + f.WWW(i) * RRR
            RJRS = RJRS + f.VVS(i) * RRR
            RJIS = RJIS + f.WWS(i) * RRR

        Next

        ' --- RMS radius ---
        If FJR <> 0.0 Then RJR = RJR / FJR
        If FJI <> 0.0 Then RJI = RJI / FJI
        If FJRS <> 0.0 Then RJRS = RJRS / FJRS
        If FJIS <> 0.0 Then RJIS = RJIS / FJIS

        ' Scaling turns the sum into a volume integral: with DR 0.1 and a sum of -1000, the total
        ' is -1000*4*pi*0.1, about -1256.6 MeV*fm^3.
        DDEL = 4.0 * PI * f.DR

        ' Volume Integrals
        FJR = FJR * DDEL
        FJI = FJI * DDEL
        FJRS = FJRS * DDEL
        FJIS = FJIS * DDEL

        ' Abs keeps Sqrt from returning NaN when the ratio comes out negative.
        RJR = Sqrt(Abs(RJR))
        RJI = Sqrt(Abs(RJI))
        RJRS = Sqrt(Abs(RJRS))
        RJIS = Sqrt(Abs(RJIS))

    End Sub


    ''' <summary>
    ''' Rebuilds the report from the current f values and stride, so editing TextBox2 and clicking
    ''' refreshes the listing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Select Case Ksw
            Case PforR.P
                PotOutput()
            Case PforR.S
                SmatOutput()
            Case PforR.R
                XsecOutput()
        End Select

    End Sub


    ''' <summary>
    ''' The S-matrix report ignores the stride, so TextBox2 is disabled for it; the stride is reset
    ''' to 1 before the programmatic click so the first report lists every row.
    ''' </summary>
    Private Sub frmOutput_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Size Change
        Select Case Ksw
            Case PforR.P
                Me.Width = 560
                Me.Height = 550
                TextBox1.Width = 500
                TextBox1.Height = 450
                TextBox2.Enabled = True
            Case PforR.S
                Me.Width = 460
                Me.Height = 550
                TextBox1.Width = 400
                TextBox1.Height = 450
                TextBox2.Enabled = False
            Case PforR.R
                Me.Width = 460
                Me.Height = 550
                TextBox1.Width = 400
                TextBox1.Height = 450
                TextBox2.Enabled = True
        End Select

        ' Text Box 1
        TextBox1.Location = New Drawing.Point(20, 50)
        TextBox1.Font = New Font("ＭＳ ゴシック", 9)
        TextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom _
        Or AnchorStyles.Left Or AnchorStyles.Right

        ' Text Box 2
        TextBox2.Text = 1

        ' Execute Button 1
        Button1.PerformClick()

        ' Set Cursor at TextBox1 top
        TextBox1.SelectionStart = 0

    End Sub


    ''' <summary>
    ''' Clears the clipboard, then selects and copies all of TextBox1; the beep confirms the copy.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' 全てコピー
        Clipboard.Clear()
        TextBox1.SelectAll()
        TextBox1.Copy()
        Beep()

    End Sub


End Class

''' <summary>
''' Table that frmOutput shows, passed as its Ksw: P potentials, S S-matrix, R cross sections.
''' </summary>
Public Enum PforR
    P = 1
    S = 2
    R = 3
End Enum
