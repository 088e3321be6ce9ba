' Collects one or more curves and optional measured points, then draws them on a bitmap in a
' picture box with a linear or base-10 log Y axis. The caller builds the form with axis limits,
' adds curves through PlotStore (a later curve may not have more points than the first) and
' measured points through ExpStore. Plot runs when PlotStore asks for it, when the button is
' pressed, or on resize once a plot has succeeded. Plot reads the limits back from the text boxes
' and validates them. PlotFrame then draws the box, ticks and labels and returns the pixel mapping
' used for every stored value, with MemoriKeta choosing the label format and DrawNum placing each
' label.
Imports System.Drawing.Drawing2D

Public Class frmPlot

    ''' <summary>
    ''' The bitmap Plot draws into and assigns to PictureBox1.Image; each Plot disposes the previous
    ''' one and builds a new one at the current box size.
    ''' </summary>
    Dim canvas As Bitmap
    Dim XYaxis(2, 1) As Double   'Xmin, Xmax, Xdel, Ymin, Ymax, Ydel
    Dim GraphKind As Integer     'グラフの種別　１＝線形グラフ、２＝対数グラフ
    ''' <summary>
    ''' Indexed (point, line). The line index is the last dimension because ReDim Preserve can only
    ''' grow the last one, and PlotStore relies on that to append a line. Rows past a line's own
    ''' Nmaxstore entry stay unused.
    ''' </summary>
    Dim XXstore(,) As Double     'グラフ内容を各要素毎に格納
    Dim YYstore(,) As Double
    ''' <summary>
    ''' Last point index of each line, so line k is drawn from point 0 to Nmaxstore(k).
    ''' </summary>
    Dim Nmaxstore() As Integer
    Dim LColorstore() As Color
    Dim LWidthstore() As Single
    Dim XYExpstore(,) As Double  '実験値をストア：　X座標0, Y座標1、Y座標推定誤差2、Y座標計測誤差3
    ''' <summary>
    ''' Last index into XYExpstore, so NExpstore + 1 measured points are drawn.
    ''' </summary>
    Dim NExpstore As Integer
    Dim Ndim As Integer         '要素数　0～Ndim
    Dim Kmax As Integer = -1    'プロット数　0～Kmax
    Dim blStatus As Boolean = False  'plot内容がセット済→True
    Dim blExpdata As Boolean = False 'Expdataあり→True

#Region "Form Plot Initialize and Line Store"

    ''' <summary>
    '''     ''' Initializr Form   '''
    ''' </summary>
    ''' <param name="Xmin">X-Axis MIN </param>
    ''' <param name="Xmax">X-Axis Max </param>
    ''' <param name="Xdel">X-Axis Step </param>
    ''' <param name="Ymin">Y-Axis Min </param>
    ''' <param name="Ymax">Y-Axis Max </param>
    ''' <param name="Ydel">Y-Axis Step </param>
    ''' <param name="gKind">Graph Kind: 1=Linear,2=Log</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Xmin As Double, ByVal Xmax As Double, ByVal Xdel As Double,
                   ByVal Ymin As Double, ByVal Ymax As Double, ByVal Ydel As Double, ByVal gKind As Integer)

        InitializeComponent()

        ' Row 0 holds the minimum, row 1 the maximum and row 2 the step; column 0 is X and column
        ' 1 is Y. These seed the text boxes on load and are what a failed check in Plot puts back.
        XYaxis(0, 0) = Xmin
        XYaxis(1, 0) = Xmax
        XYaxis(2, 0) = Xdel
        XYaxis(0, 1) = Ymin
        XYaxis(1, 1) = Ymax
        XYaxis(2, 1) = Ydel
        GraphKind = gKind

    End Sub
    ''' <summary>
    '''      グラフに１つの線を追加する
    ''' </summary>
    ''' <param name="Nmax">the number of data point</param>
    ''' <param name="XX">Data  X-vals(0:Nmax)</param>
    ''' <param name="YY">Data  Y-vals(0:Nmax)</param>
    ''' <param name="LineColor">Line Color </param>
    ''' <param name="LineWidth">Line Width </param>
    ''' <param name="SwPlot">Data Plot(T)/No-Plot(F)</param>
    ''' <remarks></remarks>
    Friend Sub PlotStore(ByVal Nmax As Integer, ByRef XX() As Double, ByRef YY() As Double,
                         ByVal LineColor As Color, ByVal LineWidth As Integer, ByVal SwPlot As Boolean)

        Dim i, j As Integer

        ' Kmax = -1 marks an empty graph; the first line fixes the row count Ndim for every later
        ' line.
        If Kmax < 0 Then
            Ndim = Nmax
            Kmax = 0
            ReDim XXstore(Ndim, Kmax)
            ReDim YYstore(Ndim, Kmax)
            ReDim Nmaxstore(Kmax)
            ReDim LColorstore(Kmax)
            ReDim LWidthstore(Kmax)
        Else
            ' Example: a first line with Nmax = 100 gives 101 rows. A later line with Nmax = 50
            ' fits and is stored, while Nmax = 120 only shows this message and returns, so nothing
            ' is stored or redrawn even when SwPlot is True.
            If Nmax > Ndim Then
                MessageBox.Show("plot 点数が増えるグラフは重ね書きできません" & vbCrLf & "( NMAX_new=" & Nmax.ToString() & " > NMAX_old=" & Ndim.ToString() & " )", "Error in PlotStore", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            Kmax += 1
            ' Only the last (line) dimension grows, so earlier lines keep their points.
            ReDim Preserve XXstore(Ndim, Kmax)
            ReDim Preserve YYstore(Ndim, Kmax)
            ReDim Preserve Nmaxstore(Kmax)
            ReDim Preserve LColorstore(Kmax)
            ReDim Preserve LWidthstore(Kmax)
        End If

        Nmaxstore(Kmax) = Nmax
        ' Copies indices 0 to Nmax, so XX and YY must each hold at least Nmax + 1 values.
        For i = 0 To Nmax
            XXstore(i, Kmax) = XX(i)
            YYstore(i, Kmax) = YY(i)
        Next

        ' A default-constructed Color means no color was given. A name is then taken from
        ' RenlalorMain.ColorName by line index, so once Kmax reaches that list's length the colors
        ' start again from its first entry.
        If LineColor <> New Color() Then
            LColorstore(Kmax) = LineColor
        Else
            LColorstore(Kmax) = Color.FromName(RenlalorMain.ColorName(Kmax Mod RenlalorMain.ColorName.Length))
        End If
        LWidthstore(Kmax) = LineWidth

        ' Passing False lets a caller add several lines and draw once, on the last call.
        If SwPlot Then
            Plot()
        End If

    End Sub
    ''' <summary>
    '''   グラフ上に実験値をストア
    ''' </summary>
    ''' <param name="NExpmax">実験数</param>
    ''' <param name="XPExpdata">X値(0),Y値(1),Y値推定誤差(2),Y値測定誤差(3)</param>
    ''' <remarks></remarks>
    Friend Sub ExpStore(ByVal NExpmax As Integer, ByVal XPExpdata(,) As Double)
        Dim ia, i As Integer

        ' Each call replaces the earlier measured points rather than adding to them. Indices 0 to
        ' NExpmax are copied, so XPExpdata needs NExpmax + 1 rows and 4 columns; nothing is drawn
        ' until the next Plot.
        ReDim XYExpstore(NExpmax, 3)
        NExpstore = NExpmax

        For ia = 0 To 3
            For i = 0 To NExpmax
                XYExpstore(i, ia) = XPExpdata(i, ia)
            Next
        Next
        blExpdata = True
    End Sub
#End Region

#Region "Plot Graph"
    ''' <summary>
    ''' Redraws everything from the stored data and the current text box and radio button values;
    ''' blStatus is set only at its end, after a full draw.
    ''' </summary>
    Private Sub Plot()
        Dim Xmin, Xmax, Xdel, Ymin, Ymax, Ydel As Double
        Dim gKind As Integer
        Dim XYfac(7) As Double
        Dim Xoffset, Yoffset, Xfac, Yfac, XminRnd, yminRnd, Cwidth, Cheight As Double
        Dim Igx, Jgy, Kx, Ky, Ky1, Ky2 As Integer
        Dim Pen0 As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)  'PEN
        Dim i, k As Integer

        ' The bitmap is sized to the current picture box, so a redraw after resize fills the new
        ' area. A box shrunk to nothing gets no bitmap, and the next resize redraws.
        If PictureBox1.Width <= 0 OrElse PictureBox1.Height <= 0 Then Pen0.Dispose() : Return
        If canvas IsNot Nothing Then canvas.Dispose()
        canvas = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Dim g As Graphics = System.Drawing.Graphics.FromImage(canvas)

        g.Clear(Color.White)
        g.SmoothingMode = SmoothingMode.AntiAlias      ' アンチエイリアス

        ' The bitmap is shown before validation, so a rejected input leaves a blank white plot.
        PictureBox1.Image = canvas

        'get parameters for plot
        Xmin = Val(TextBox1.Text)
        ' Val reads only a leading number, so empty or non-numeric text becomes 0 instead of
        ' raising an error.
        Xmax = Val(TextBox2.Text)
        Xdel = Val(TextBox3.Text)
        Ymin = Val(TextBox4.Text)
        Ymax = Val(TextBox5.Text)
        Ydel = Val(TextBox6.Text)

        If RadioButton1.Checked Then
            gKind = 1
        ElseIf RadioButton2.Checked Then
            gKind = 2
        End If

        ' Each failed check shows a message, puts the last accepted values from XYaxis back into
        ' the offending boxes and returns without setting blStatus.
        If Xmin >= Xmax Then
            MessageBox.Show("Error: Xmin >= Xmax", "Error in Plot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBox1.Text = XYaxis(0, 0)
            TextBox2.Text = XYaxis(1, 0)
            g.Dispose() : Pen0.Dispose() : Return
        End If
        If Ymin >= Ymax Then
            MessageBox.Show("Error: Ymin >= Ymax", "Error in Plot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBox4.Text = XYaxis(0, 1)
            TextBox5.Text = XYaxis(1, 1)
            g.Dispose() : Pen0.Dispose() : Return
        End If
        If Xdel <= 0 Then
            MessageBox.Show("Error: X-step <= 0", "Error in Plot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBox3.Text = XYaxis(2, 0)
            g.Dispose() : Pen0.Dispose() : Return
        End If
        If Ydel <= 0 Then
            MessageBox.Show("Error: Y-step <= 0", "Error in Plot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBox6.Text = XYaxis(2, 1)
            g.Dispose() : Pen0.Dispose() : Return
        End If
        ' A log scale needs both Y limits positive because their Log10 sets the scale.
        If gKind = 2 And (Ymin <= 0 Or Ymax <= 0) Then
            MessageBox.Show("Error: Log Scale but Ymin<= 0 or Ymax<= 0", "Error in Plot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBox4.Text = XYaxis(0, 1)
            TextBox5.Text = XYaxis(1, 1)
            g.Dispose() : Pen0.Dispose() : Return
        End If

        ' XYaxis changes only after every check has passed, so it holds the last limits that
        ' produced a plot.
        XYaxis(0, 0) = Xmin
        XYaxis(1, 0) = Xmax
        XYaxis(2, 0) = Xdel
        XYaxis(0, 1) = Ymin
        XYaxis(1, 1) = Ymax
        XYaxis(2, 1) = Ydel

        'Draw Frame
        PlotFrame(g, PictureBox1.Width, PictureBox1.Height, Xmin, Xmax, Xdel, Ymin, Ymax, Ydel, gKind, XYfac)
        ' XYfac from PlotFrame: 0 and 1 are the pixels of X = 0 and of Y = 0 (of Ymin on a log
        ' axis), 2 and 3 the pixels per unit (per decade on log Y), 4 and 5 the frame's left and
        ' top, 6 and 7 its width and height.
        Xoffset = XYfac(0)
        Yoffset = XYfac(1)
        Xfac = XYfac(2)
        Yfac = XYfac(3)
        XminRnd = XYfac(4)
        yminRnd = XYfac(5)
        Cwidth = XYfac(6)
        Cheight = XYfac(7)

        ' Clipping to the frame keeps points and lines beyond the axis limits off the margins and
        ' labels.
        g.SetClip(New Rectangle(XminRnd, yminRnd, Cwidth, Cheight))

        If blExpdata = True Then     '####  実験値の表示  ########
            Pen0.Dispose()
            Pen0 = New System.Drawing.Pen(System.Drawing.Color.Black, 1)  'PEN
            Dim NMARK As Integer = 6
            If gKind = 1 Then
                For k = 0 To NExpstore
                    ' Screen Y grows downward, so Y pixels are the offset minus the scaled value,
                    ' while X pixels add it.
                    Igx = Xoffset + xycal(XYExpstore(k, 0) * Xfac)
                    Jgy = Yoffset - xycal(XYExpstore(k, 1) * Yfac)
                    ' Columns 2 and 3 are offsets added to the measured Y. The vertical bar joins
                    ' the two resulting points with 6-pixel caps, and the 6-pixel circle is
                    ' centred on the point by shifting its corner 3 pixels.
                    Ky1 = Yoffset - xycal((XYExpstore(k, 1) + XYExpstore(k, 2)) * Yfac)
                    Ky2 = Yoffset - xycal((XYExpstore(k, 1) + XYExpstore(k, 3)) * Yfac)
                    g.DrawEllipse(Pen0, Igx - 3, Jgy - 3, NMARK, NMARK)
                    g.DrawLine(Pen0, Igx, Ky1, Igx, Ky2)
                    g.DrawLine(Pen0, Igx - 3, Ky1, Igx + 3, Ky1)
                    g.DrawLine(Pen0, Igx - 3, Ky2, Igx + 3, Ky2)
                Next
            Else
                ' On a log axis Yoffset is the frame's bottom edge, the pixel for Ymin, so
                ' log10(Ymin) is subtracted before scaling.
                Dim yminLOG10 As Double = Math.Log10(Ymin)
                For k = 0 To NExpstore
                    Igx = Xoffset + xycal(XYExpstore(k, 0) * Xfac)
                    ' Abs plots a negative value at its magnitude. The tiny 1.0E-100 keeps Log10
                    ' finite for zero, giving -100, which puts the point far below the frame,
                    ' where the clip and xycal contain it.
                    Jgy = Yoffset - xycal((Math.Log10(Math.Abs(XYExpstore(k, 1)) + 1.0E-100) - yminLOG10) * Yfac)
                    Ky1 = Yoffset - xycal((Math.Log10(Math.Abs(XYExpstore(k, 1) + XYExpstore(k, 2)) + 1.0E-100) - yminLOG10) * Yfac)
                    Ky2 = Yoffset - xycal((Math.Log10(Math.Abs(XYExpstore(k, 1) + XYExpstore(k, 3)) + 1.0E-100) - yminLOG10) * Yfac)
                    g.DrawEllipse(Pen0, Igx - 3, Jgy - 3, NMARK, NMARK)
                    g.DrawLine(Pen0, Igx, Ky1, Igx, Ky2)
                    g.DrawLine(Pen0, Igx - 3, Ky1, Igx + 3, Ky1)
                    g.DrawLine(Pen0, Igx - 3, Ky2, Igx + 3, Ky2)
                Next
            End If
        End If

        ' With no stored line Kmax is still -1 and this loop does nothing; each line gets a pen
        ' from its own stored color and width.
        For k = 0 To Kmax        '### 線の描画
            Pen0.Dispose()
            Pen0 = New System.Drawing.Pen(LColorstore(k), LWidthstore(k))  'PEN
            If gKind = 1 Then    'linear
                ' The first point only sets the start; each later point is joined to the one
                ' before, so a line with Nmaxstore(k) = 0 draws nothing.
                Kx = Xoffset + xycal(XXstore(0, k) * Xfac)
                Ky = Yoffset - xycal(YYstore(0, k) * Yfac)
                For i = 1 To Nmaxstore(k)
                    Igx = Xoffset + xycal(XXstore(i, k) * Xfac)
                    Jgy = Yoffset - xycal(YYstore(i, k) * Yfac)
                    g.DrawLine(Pen0, Kx, Ky, Igx, Jgy)
                    Kx = Igx
                    Ky = Jgy
                Next
            Else                 'log
                Dim yminLOG10 As Double = Math.Log10(Ymin)
                Kx = Xoffset + xycal(XXstore(0, k) * Xfac)
                Ky = Yoffset - xycal((Math.Log10(Math.Abs(YYstore(0, k)) + 1.0E-100) - yminLOG10) * Yfac)
                For i = 1 To Nmaxstore(k)
                    Igx = Xoffset + xycal(XXstore(i, k) * Xfac)
                    Jgy = Yoffset - xycal((Math.Log10(Math.Abs(YYstore(i, k)) + 1.0E-100) - yminLOG10) * Yfac)
                    g.DrawLine(Pen0, Kx, Ky, Igx, Jgy)
                    Kx = Igx
                    Ky = Jgy
                Next
            End If
        Next

        Pen0.Dispose()
        g.Dispose()

        ' From here on a resize also redraws.
        blStatus = True

    End Sub
    ''' <summary>
    ''' Rounds half away from zero (2.5 gives 3, -2.5 gives -3) and clamps to ±1.0E+6, e.g. 5.0E+7
    ''' gives 1.0E+6. This lets extreme values, such as a zero on a log axis, convert to the Integer
    ''' pixel variables without overflow.
    ''' </summary>
    Private Function xycal(ByVal xy As Double) As Double
        xycal = Math.Round(xy, MidpointRounding.AwayFromZero)
        If Math.Abs(xycal) > 1.0E+6 Then
            xycal = 1.0E+6 * Math.Sign(xycal)
        End If
    End Function

#End Region

#Region "Form Resize and Load"

    ''' <summary>
    ''' Releases the displayed bitmap and the canvas when the form closes.
    ''' </summary>
    Private Sub FrmPlot_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If PictureBox1.Image IsNot Nothing Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If
        If canvas IsNot Nothing Then
            canvas.Dispose()
            canvas = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Lays out the controls in code; with these numbers the form is 770 by 600 and the picture box
    ''' 720 by 470.
    ''' </summary>
    Private Sub FrmPlot_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Ty0 As Integer = 20
        Dim Ty1 As Integer = 40
        Dim Tx0 As Integer = 50

        ' Group Box 
        GroupBox1.Width = 360
        GroupBox1.Height = 65
        GroupBox1.Left = 10
        GroupBox1.Top = 10

        ' Form
        Me.Width = GroupBox1.Width + GroupBox1.Left + 400
        Me.Height = 600

        '###############3  Label & Text & Button  ##########################
        '## Left, Top
        Label1.Top = Ty0
        Label2.Top = Ty0
        Label3.Top = Ty0
        Label4.Top = Ty0
        Label5.Top = Ty1
        Label6.Top = Ty1
        Label7.Top = Ty1
        Label8.Top = Ty1
        Label1.Left = 10
        Label2.Left = 55
        Label3.Left = 135
        Label4.Left = 215
        Label5.Left = 10
        Label6.Left = 55
        Label7.Left = 135
        Label8.Left = 215

        'Text   Top, Left, Width
        TextBox1.Top = Ty0 - 2
        TextBox2.Top = Ty0 - 2
        TextBox3.Top = Ty0 - 2
        TextBox4.Top = Ty1 - 2
        TextBox5.Top = Ty1 - 2
        TextBox6.Top = Ty1 - 2
        TextBox1.Left = 80
        TextBox2.Left = 160
        TextBox3.Left = 240
        TextBox4.Left = 80
        TextBox5.Left = 160
        TextBox6.Left = 240
        TextBox1.Width = Tx0
        TextBox2.Width = Tx0
        TextBox3.Width = Tx0
        TextBox4.Width = Tx0
        TextBox5.Width = Tx0
        TextBox6.Width = Tx0

        ' Radio Button
        RadioButton1.Top = Ty0
        RadioButton1.Left = 300
        RadioButton2.Top = Ty1
        RadioButton2.Left = 300

        ' Plot Button
        btnPlot.Left = GroupBox1.Width + GroupBox1.Left + 10
        btnCopy.Left = btnPlot.Left

        '###############3  Picture Box  ##########################
        PictureBox1.Top = 80
        PictureBox1.Left = 20
        PictureBox1.Width = Me.Width - 50
        PictureBox1.Height = Me.Height - 130
        PictureBox1.BackColor = Color.White
        ' Anchoring on all four sides makes the box follow form resizes, which raise
        ' frmPlot_Resize and so redraw at the new size.
        PictureBox1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right

        '### T.P.
        TextBox1.Text = XYaxis(0, 0)
        TextBox2.Text = XYaxis(1, 0)
        TextBox3.Text = XYaxis(2, 0)
        TextBox4.Text = XYaxis(0, 1)
        TextBox5.Text = XYaxis(1, 1)
        TextBox6.Text = XYaxis(2, 1)
        If GraphKind = 1 Then
            RadioButton1.Checked = True
        ElseIf GraphKind = 2 Then
            RadioButton2.Checked = True
        End If

    End Sub
    Private Sub frmPlot_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Resizes are ignored until a Plot has fully succeeded.
        If blStatus Then
            Plot()
        End If
    End Sub

#End Region

#Region "Buton"

    Private Sub BtnPlot_Click(sender As Object, e As EventArgs) Handles btnPlot.Click
        ' Applies whatever limits and scale are in the boxes now.
        Plot()
    End Sub
    Private Sub BtnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Dim bmp As Bitmap

        ' Nothing is copied before a first draw.
        If PictureBox1.Image Is Nothing Then Return

        Clipboard.Clear()
        ' A separate bitmap goes to the clipboard, leaving PictureBox1.Image untouched. It is not
        ' disposed: under Mono the clipboard keeps the bitmap itself and reads it when pasted.
        bmp = New Bitmap(PictureBox1.Image)
        Clipboard.SetImage(bmp)

        '## beep
        Beep()
    End Sub

#End Region

#Region "Plot Frame"

    ''' <summary>
    ''' Draws the frame, zero lines, ticks and labels and fills XYfact with the mapping Plot uses
    ''' for the data; the margins are sized from the widest labels MemoriKeta predicts.
    ''' </summary>
    Private Sub PlotFrame(ByRef g As Graphics, ByVal gWidth As Integer, ByVal gHeight As Integer,
                          ByVal Xmin As Double, ByVal Xmax As Double, ByVal Xdel As Double,
                          ByVal Ymin As Double, ByVal Ymax As Double, ByVal Ydel As Double, ByVal gKind As Integer,
                          ByRef XYfact() As Double)

        Dim LOGYmin, LOGYmax As Double
        Dim cMargin(3) As Integer     'Graph Frame Margin Left, Up Right, Down
        Dim fMargin(3) As Integer     'Dataplot Margin

        Dim cWIdth, cHeight As Integer        '三角座標での幅と高さ
        Dim Pen0 As System.Drawing.Pen    'Pen
        Dim Font1 As Font                 'Font
        Dim Brush1 As SolidBrush          'Brush
        Dim fmtX As String = "f3"         '数値下表示設定　(X)
        Dim fmtY As String = "f3"         '               (Y)
        Dim teststr As String = ""        '最大メモリ表示字数
        Dim ix, iy, kx, ky As Integer     '三角座標での原点
        Dim Yfac As Double                        'Y軸のスケール
        Dim Xfac As Double                        'X軸のスケール
        Dim ixa, iya, ixb, iyc As Integer
        Dim i, j, kosu As Integer
        Dim Xval, Yval As Double
        Dim Xmin0, Ymin0 As Double                '最小メモリ値
        Dim CZero, LZero As Boolean       'X=0,Y=0を含む場合 True

        Dim blLog As Boolean = False

        ' Indices 0 to 3 are used below as the left, right, top and bottom margins; fMargin(0) is
        ' the tick length.
        cMargin(0) = 5
        cMargin(1) = 20
        cMargin(2) = 5
        cMargin(3) = 20
        fMargin(0) = 5

        Pen0 = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Font1 = New Font("MS UI Gothic", 10, FontStyle.Regular)
        Brush1 = New SolidBrush(Color.Black)

        ' --- 座標軸・枠組設定 ---
        '原点を調べる
        MemoriKeta(Xmin, Xmax, Xdel, blLog, fmtX, teststr)
        Dim sWidth As SizeF = g.MeasureString(teststr, Font1)

        If gKind = 1 Then blLog = False Else blLog = True
        MemoriKeta(Ymin, Ymax, Ydel, blLog, fmtY, teststr)
        Dim sWidthY As SizeF = g.MeasureString(teststr, Font1)

        cMargin(0) += sWidthY.Width
        ' The last X label is centred on the frame's right edge, so at least half its width plus 5
        ' pixels must stay to the right.
        cMargin(1) = Math.Max(cMargin(1), sWidth.Width / 2 + 5)

        cWIdth = gWidth - (cMargin(0) + cMargin(1))
        Xfac = cWIdth / (Xmax - Xmin)
        ' ix is the pixel of X = 0, even outside the frame. Example: gWidth 720 with margins 50
        ' and 20 gives width 650; Xmin 0 and Xmax 10 then give Xfac 65 and ix 50, so X = 4 maps to
        ' 310.
        ix = cMargin(0) - Xmin * Xfac

        ixa = cMargin(0)
        ixb = ixa + cWIdth

        ' The X label height is added above the frame; the labels themselves go under the bottom
        ' edge, into the 20-pixel bottom margin.
        cMargin(2) += sWidth.Height

        cHeight = gHeight - (cMargin(2) + cMargin(3))
        If gKind = 1 Then
            Yfac = cHeight / (Ymax - Ymin)
            ' iy is the pixel of Y = 0. Example: top 35, height 400, Ymin -1 and Ymax 1 give Yfac
            ' 200 and iy 235 at mid-frame, so Y = 0.5 maps to 135.
            iy = cMargin(2) + cHeight + Ymin * Yfac
            iya = cMargin(2)
            iyc = iya + cHeight
        Else
            LOGYmin = Math.Log10(Ymin)
            LOGYmax = Math.Log10(Ymax)
            Yfac = cHeight / (LOGYmax - LOGYmin)
            ' On log the origin is the bottom edge, which stands for Ymin rather than 0.
            iy = cMargin(2) + cHeight
            iya = cMargin(2)
            iyc = iya + cHeight
        End If

        '枠外設定
        XYfact(0) = ix
        XYfact(1) = iy
        XYfact(2) = Xfac
        XYfact(3) = Yfac
        XYfact(4) = cMargin(0)   'Xmin(round)
        XYfact(5) = cMargin(2)   'Ymin(round)
        XYfact(6) = cWIdth
        XYfact(7) = cHeight

        '座標軸描画
        CZero = False
        ' A zero line is drawn only when zero lies strictly inside the range. Ticks then start at
        ' the first step multiple at or above the minimum so one lands on 0, e.g. Xmin -3.5 with
        ' Xdel 1 gives -3, -2 and so on; otherwise ticks start at the minimum itself.
        If Xmin * Xmax < 0 Then CZero = True
        LZero = False
        If Ymin * Ymax < 0 Then LZero = True

        g.DrawRectangle(Pen0, cMargin(0), cMargin(2), cWIdth, cHeight)   '長方体
        If CZero Then
            g.DrawLine(Pen0, ix, iya, ix, iyc)    'X = 0
            Xmin0 = Math.Ceiling(Xmin / Xdel) * Xdel
        Else
            Xmin0 = Xmin
        End If
        If LZero Then
            g.DrawLine(Pen0, ixa, iy, ixb, iy)    'Y = 0
            Ymin0 = Math.Ceiling(Ymin / Ydel) * Ydel
        Else
            Ymin0 = Ymin
        End If

        '座標目盛り作成
        kosu = CInt(Fix(Math.Min((Xmax - Xmin0) / Xdel + 0.001, 101)))      'メモリ数
        If kosu > 100 Then
            MessageBox.Show("Error: kosuX > 100", "Error in PlotFrame", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Pen0.Dispose() : Font1.Dispose() : Brush1.Dispose() : Return
        End If
        For i = 0 To kosu
            Xval = Xmin0 + Xdel * i                             'Xメモリ値
            ' kx is measured from the X = 0 pixel, the same way Plot maps data points.
            kx = Math.Round(Xval * Xfac, MidpointRounding.AwayFromZero) + ix

            ' Ticks point 5 pixels inward from the top and bottom edges, and up from the Y = 0
            ' line when it is shown.
            g.DrawLine(Pen0, kx, iya, kx, iya + fMargin(0))   '上側メモリ
            g.DrawLine(Pen0, kx, iyc, kx, iyc - fMargin(0))   '下側メモリ

            If LZero Then
                g.DrawLine(Pen0, kx, iy, kx, iy - fMargin(0))  'Y=0
            End If

            'メモリの数値
            DrawNum(g, kx, iyc, 1, Xval, Font1, Brush1, fmtX)
        Next


        If gKind = 1 Then     ' Linear
            kosu = CInt(Fix(Math.Min((Ymax - Ymin0) / Ydel + 0.001, 101)))
            If kosu > 100 Then
                MessageBox.Show("Error: kosuY > 100", "Error in PlotFrame", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Pen0.Dispose() : Font1.Dispose() : Brush1.Dispose() : Return
            End If
            For j = 0 To kosu
                Yval = Ymin0 + Ydel * j
                ky = iy - Math.Round(Yval * Yfac, MidpointRounding.AwayFromZero)

                g.DrawLine(Pen0, cMargin(0), ky, cMargin(0) + fMargin(0), ky)    'left side
                g.DrawLine(Pen0, cMargin(0) + cWIdth, ky, cMargin(0) + cWIdth - fMargin(0), ky)

                If CZero Then
                    g.DrawLine(Pen0, ix, ky, ix + fMargin(0), ky)  'X=0
                End If

                'メモリの数値
                DrawNum(g, cMargin(0), ky, 2, Yval, Font1, Brush1, fmtY)

            Next
        Else    'Log

            ' Int rounds down, so this is the decade at or below Ymin. Example: Ymin 0.03 and Ymax
            ' 500 walk 0.01, 0.1, 1, 10, 100. 0.01 is below Ymin and gets no labelled tick, but
            ' its minor ticks 0.03 to 0.09 are drawn.
            Ymin0 = 10 ^ Int(LOGYmin)
            ' Here kosu counts decades, and more than 100 stops the axis.
            kosu = (LOGYmax - LOGYmin)
            If kosu > 100 Then
                MessageBox.Show("Error: kosuY > 100", "Error in PlotFrame", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Pen0.Dispose() : Font1.Dispose() : Brush1.Dispose() : Return
            End If
            Do Until Ymin0 > Ymax
                Yval = Ymin0                  'Y-value
                If Yval >= Ymin Then
                    ky = iy - Math.Round((Math.Log10(Yval) - LOGYmin) * Yfac, MidpointRounding.AwayFromZero)
                    g.DrawLine(Pen0, cMargin(0), ky, cMargin(0) + fMargin(0), ky)
                    g.DrawLine(Pen0, cMargin(0) + cWIdth, ky, cMargin(0) + cWIdth - fMargin(0), ky)
                    DrawNum(g, cMargin(0), ky, 2, Yval, Font1, Brush1, fmtY)
                End If
                ' Minor ticks at 2 to 9 times each decade carry no labels; only decade ticks get
                ' numbers.
                For l As Integer = 2 To 9
                    Yval = Ymin0 * l                  'Y-value
                    If Yval >= Ymin And Yval <= Ymax Then
                        ky = iy - Math.Round((Math.Log10(Yval) - LOGYmin) * Yfac, MidpointRounding.AwayFromZero)
                        g.DrawLine(Pen0, cMargin(0), ky, cMargin(0) + fMargin(0), ky)
                        g.DrawLine(Pen0, cMargin(0) + cWIdth, ky, cMargin(0) + cWIdth - fMargin(0), ky)
                    End If
                Next
                Ymin0 = Ymin0 * 10
            Loop
        End If


        Pen0.Dispose()
        Font1.Dispose()
        Brush1.Dispose()

    End Sub
    ''' <summary>
    ''' Draw Number
    ''' </summary>
    ''' <param name="g">Graphics</param>
    ''' <param name="x">x-position</param>
    ''' <param name="y">y-position</param>
    ''' <param name="Kxy">1=X, 2=Y</param>
    ''' <param name="ValNum">Number</param>
    ''' <param name="myFont">Font</param>
    ''' <param name="myBrush">Brush</param>
    ''' <param name="fmt">Number Format</param>
    ''' <remarks></remarks>
    Private Sub DrawNum(ByRef g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal Kxy As Integer, ByVal ValNum As Double, ByVal myFont As Font, ByVal myBrush As SolidBrush, ByVal fmt As String)

        ' Gap in pixels between a label and its tick point.
        Dim sheight As Integer = 2            'image of global parameters
        Dim valString As String = ValNum.ToString(fmt)

        Dim sSize1 As SizeF = g.MeasureString(valString, myFont)

        ' X labels are centred under x; Y labels end sheight pixels left of x and are centred on
        ' y. Any other Kxy draws nothing.
        If Kxy = 1 Then    ''' x-axis memori, write form top and center ''''
            g.DrawString(valString, myFont, myBrush, x - sSize1.Width / 2, y + sheight)
        ElseIf Kxy = 2 Then    ''' y-axis memori, write form left and center '''
            g.DrawString(valString, myFont, myBrush, x - sSize1.Width - sheight, y - sSize1.Height / 2)
        End If
    End Sub
    ''' <summary>
    '''  メモリの表示桁数を決める
    ''' </summary>
    ''' <param name="amin">min,max of axis value</param>
    ''' <param name="amax">min,max of axis value</param>
    ''' <param name="adel">Axis step</param>
    ''' <param name="swLog">Log Disp=ON(True)</param>
    ''' <param name="fmt">output</param>
    ''' <param name="teststr">output</param>
    ''' <remarks></remarks>
    Private Sub MemoriKeta(ByVal amin As Double, ByVal amax As Double, ByVal adel As Double, ByVal swLog As Boolean, ByRef fmt As String, ByRef teststr As String)

        Dim j1, i3 As Integer
        Dim amaxa, afrac As Double
        Dim i1, i2 As Integer
        Dim afracStr, Smin, Smax As String

        Dim SwSeisu As Integer = 5
        Dim fmt1 As String = "0.00E+0"
        Dim fmt2 As String = "0E+0"

        Dim fixed As Boolean

        amaxa = Math.Max(Math.Abs(amin), Math.Abs(amax))
        If amaxa <= 0 Then amaxa = 100

        ' j1 counts integer digits of the largest magnitude. 1234 gives Int(3.09) + 1 = 4, any
        ' magnitude below 1 gives 1, and two zero limits are treated as 100.
        j1 = Math.Max(0, Int(Math.Log10(amaxa))) + 1
        i1 = 0
        i2 = 0
        afrac = Math.Abs(adel)
        afrac = afrac - Int(afrac)
        ' For the step's fractional part, i1 is the place of its first significant decimal and i2
        ' its decimal count from the 20-digit string with trailing zeros removed; 0.25 gives i1 1
        ' and i2 2.
        If afrac > 0 Then
            i1 = Math.Max(i1, Math.Abs(Int(Math.Log10(afrac))))
            afracStr = afrac.ToString("f20").TrimEnd("0"c)
            i2 = Math.Max(i2, afracStr.Length - afracStr.IndexOf("."c) - 1)
        End If
        ' The limits' own decimals count only when the range does not cross zero; when it does,
        ' PlotFrame starts ticks on step multiples, so the step alone sets the decimals.
        If amin * amax >= 0 Then
            afrac = Math.Abs(amin)
            afrac = afrac - Int(afrac)
            If afrac > 0 Then
                i1 = Math.Max(i1, Math.Abs(Int(Math.Log10(afrac))))
                afracStr = afrac.ToString("f20").TrimEnd("0"c)
                i2 = Math.Max(i2, afracStr.Length - afracStr.IndexOf("."c) - 1)
            End If
            afrac = Math.Abs(amax)
            afrac = afrac - Int(afrac)
            If afrac > 0 Then
                i1 = Math.Max(i1, Math.Abs(Int(Math.Log10(afrac))))
                afracStr = afrac.ToString("f20").TrimEnd("0"c)
                i2 = Math.Max(i2, afracStr.Length - afracStr.IndexOf("."c) - 1)
            End If
        End If

        i3 = Math.Max(i1, i2)

        fixed = True	' ==> FIXED POINT

        ' Fixed point holds unless values reach 5 integer digits, values below 1 need 5 or more
        ' decimals, or a log axis spans 5 or more decades.
        If j1 >= SwSeisu Then fixed = False   ' ==> DEVELOPED FLOATING POINT
        If amaxa < 1 And i3 >= SwSeisu Then fixed = False   ' ==> DEVELOPED FLOATING POINT
        If swLog And Math.Log10(amax / amin) >= SwSeisu Then fixed = False

        If fixed Then

            fmt = "f" + i3.ToString.Trim

            ' The sample exists only to be measured: a zero per digit plus one character each for
            ' the point and a minus sign. Example: 0 to 10 with step 0.25 gives j1 2 and i3 2, so
            ' fmt "f2" and teststr "0000.".
            teststr = New String("0"c, j1 + i3)
            If i3 > 0 Then
                teststr = teststr & "."
            End If
            If amin < 0 Then
                teststr = teststr & "-"
            End If
        Else
            ' Log labels get no mantissa decimals since they fall on powers of ten.
            If Not (swLog) Then
                fmt = fmt1
            Else
                fmt = fmt2
            End If
            Smin = amin.ToString(fmt)
            Smax = amax.ToString(fmt)
            ' The longer formatted limit stands in for the widest label.
            If Smin.Length > Smax.Length Then
                teststr = Smin
            Else
                teststr = Smax
            End If
        End If

    End Sub

#End Region

End Class
