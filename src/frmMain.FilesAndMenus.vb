' Reads and writes the text files the calculation uses, and handles the main form's menu clicks.
' Three loaders read a potential table, an experimental data table and a parameter file, and they
' share one pattern. Each opens a dialog seeded from the last path, reads the whole file, splits
' it into lines on CR+LF or LF, and skips blank lines and lines starting with "*". Each remaining
' line is split into numbers by ReadLine into a zeroed Double array. Results go into form-level
' fields and arrays, and the potential and experimental loaders store their chosen path only after
' the data pass their checks. The parameter saver writes lines in the exact order the parameter
' reader consumes them, so the two must change together.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '--- Parameters

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Works as a toggle. When a potential file is on, a click only switches it off and
        ' disables the related controls. Otherwise it asks for a file and loads it into RRfile and
        ' VWfile. The first data line is a header with the step DRPfile and the point count, and
        ' each later line gives a radius followed by four values. Switching off leaves the arrays
        ' as they are; only blFPotOn says whether they count.
        Dim ofd1 As New OpenFileDialog()
        Dim defpath, inpstr As String
        Dim Sdata(10) As Double

        Dim iRet As Integer, Xstr0 As String = ""

        If blFPotOn Then
            blFPotOn = False
            CheckBox1.Enabled = False
            Button8.Text = "File Select"
            CheckBox1.Checked = False
            TextBox28.Enabled = False
            TextBox29.Enabled = False
            TextBox30.Enabled = False
            TextBox31.Enabled = False
            Exit Sub
        End If

        defpath = FPotName
        ofd1.Title = "Potential File を開く"
        ' If the stored path cannot be split into a directory and a name, the Catch falls back to
        ' AppPath with no name, so the dialog still opens.
        Try
            ofd1.InitialDirectory = System.IO.Path.GetDirectoryName(defpath)
            ofd1.FileName = Trim(System.IO.Path.GetFileName(defpath))
        Catch
            ofd1.InitialDirectory = AppPath
            ofd1.FileName = ""
        End Try

        If ofd1.ShowDialog() = DialogResult.OK Then
            defpath = ofd1.FileName
            Dim sr As System.IO.StreamReader = Nothing
            ' The whole file is read at once. A failure to open or read shows the message and
            ' exits before anything has been reset, so the previous data stay as they were.
            Try
                sr = New System.IO.StreamReader(defpath)
                Using (sr)
                    inpstr = sr.ReadToEnd
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Error: " + defpath, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If Not (sr Is Nothing) Then
                    sr.Close()
                End If
                Exit Sub
            End Try
            ' The arrays are cleared and resized here, so any later error exit leaves them empty
            ' or partly filled while blFPotOn stays False.
            ReDim RRfile(NRdim), VWfile(NRdim, 3)
            ' Lines end in CR+LF or in a bare LF.
            Dim lines As String() = Regex.Split(inpstr, "\r?\n")
            ' np starts at -1, so the header line takes the np < 0 branch and the first data line
            ' gets index 0.
            Dim np As Integer = -1
            Dim i As Integer
            For Each line1 In lines
                line1 = Trim(line1)
                ' Blank lines and lines starting with * are comments and do not advance np.
                If line1 <> "" AndAlso Microsoft.VisualBasic.Left(line1, 1) <> "*" Then
                    If Microsoft.VisualBasic.Left(line1, 5) = "/end/" Then Exit For 'end of the data
                    ReadLine(line1, Sdata, iRet, Xstr0)
                    ' The bound is checked before the store; index NRdim itself still fits because
                    ' the arrays were dimensioned with NRdim as their upper bound.
                    If np > NRdim Then
                        MessageBox.Show("ERROR: Dimension Over " + vbCrLf _
                                        + "number of Potential data =" & np & " > NRdim=" & NRdim, _
                                        "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    If np < 0 Then
                        ' The header's second number is a count, so NRPfile becomes the last
                        ' index. A header of 0.1 201 gives DRPfile = 0.1 and NRPfile = 200.
                        DRPfile = Sdata(0) : NRPfile = Sdata(1) - 1
                    Else
                        ' Only the first five numbers of a data line are kept, and any further
                        ' tokens are ignored.
                        RRfile(np) = Sdata(0) : VWfile(np, 0) = Sdata(1) : VWfile(np, 1) = Sdata(2) : VWfile(np, 2) = Sdata(3) : VWfile(np, 3) = Sdata(4)
                    End If
                    np += 1

                End If
            Next line1
            ' np now holds the index of the last data row, or -1 if no header was read. With the
            ' 0.1 201 header and 201 data lines, np reaches 201 in the loop and drops to 200 here,
            ' matching NRPfile; any other count is refused.
            np -= 1
            If np < 0 Then
                MessageBox.Show("Data Missing: " + defpath + vbCrLf _
                                + "DR, NRmax NOT found", "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            ElseIf np <> NRPfile Then
                MessageBox.Show("Data Missing: " + defpath + vbCrLf _
                                + "np=" & np & " <> NRPfile=" & NRPfile, "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End If
            ' Counts steps whose relative deviation from DRPfile exceeds 1e-5. The loop runs
            ' downward, so jw ends at the lowest such index and the warning shows the first bad
            ' pair. Example with DRPfile = 0.1: radii 0.40 and 0.50 give (0.50-0.40-0.1)/0.1 = 0
            ' and pass, while 0.40 and 0.52 give 0.2 and are counted.
            Dim iw As Integer = 0, jw As Integer
            For i = NRPfile To 1 Step -1
                If Math.Abs((RRfile(i) - RRfile(i - 1) - DRPfile) / DRPfile) > 0.00001 Then
                    jw = i : iw += 1
                End If
            Next
            If iw > 0 Then
                Dim lres As DialogResult = MessageBox.Show("WARNING: interval of R is not equal to DRPOT" + vbCrLf _
                 + RRfile(jw).ToString + " - " + RRfile(jw - 1).ToString + " <> " + DRPfile.ToString + vbCrLf _
                 + "Continue the calculation? or NOT ?", _
                 "Warning in Button8_Click", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                ' Answering No leaves the new arrays filled but the file off, with FPotName
                ' unchanged.
                If lres = DialogResult.No Then Exit Sub
            End If
            ' The file is switched on and its path remembered only here, re-enabling exactly what
            ' the toggle-off branch disables.
            blFPotOn = True
            CheckBox1.Enabled = True
            Button8.Text = "File Off"
            CheckBox1.Checked = True
            TextBox28.Enabled = True
            TextBox29.Enabled = True
            TextBox30.Enabled = True
            TextBox31.Enabled = True
            FPotName = defpath
        End If
    End Sub

    ''' <summary>
    ''' Loads an experimental data table into XExpdata and PExpdata, one row per data line, with
    ''' NExpmax as the index of the last row. The token count of each line chooses its layout.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim ofd1 As New OpenFileDialog()
        Dim defpath, inpstr As String
        Dim Sdata(10) As Double

        Dim iRet As Integer, Xstr0 As String = ""

        defpath = FExpName
        ofd1.Title = "Experimental data File を開く"
        Try
            ofd1.InitialDirectory = System.IO.Path.GetDirectoryName(defpath)
            ofd1.FileName = Trim(System.IO.Path.GetFileName(defpath))
        Catch
            ofd1.InitialDirectory = AppPath
            ofd1.FileName = ""
        End Try

        If ofd1.ShowDialog() = DialogResult.OK Then
            defpath = ofd1.FileName
            Dim sr As System.IO.StreamReader = Nothing
            Try
                sr = New System.IO.StreamReader(defpath)
                Using (sr)
                    inpstr = sr.ReadToEnd
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Error: " + defpath, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If Not (sr Is Nothing) Then
                    sr.Close()
                End If
                Exit Sub
            End Try
            ' The arrays are resized before parsing. Any error exit below therefore leaves NExpmax
            ' at the rows read so far, with CheckBox3 still disabled.
            ReDim XExpdata(NExpdim, 3), PExpdata(NExpdim, 3)
            ' Until this file has loaded whole, there are no data to show.
            CheckBox3.Enabled = False
            CheckBox3.Checked = False
            Dim lines As String() = Regex.Split(inpstr, "\r?\n")
            ' NExpmax starts at -1 and is raised before each store, so it is always the index of
            ' the row being written.
            NExpmax = -1
            For Each line1 In lines
                line1 = Trim(line1)
                If line1 <> "" AndAlso Microsoft.VisualBasic.Left(line1, 1) <> "*" Then
                    If Microsoft.VisualBasic.Left(line1, 5) = "/end/" Then Exit For 'end of the data
                    ReadLine(line1, Sdata, iRet, Xstr0)
                    NExpmax += 1
                    ' Checked after the increment and before the store, so row NExpdim itself
                    ' still fits.
                    If NExpmax > NExpdim Then
                        MessageBox.Show("ERROR: Dimension Over: " + defpath + vbCrLf _
                                        + "number of Experimetal data =" & NExpmax & " > NExpdim=" & NExpdim, _
                                        "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                    ' iRet is the index of the last token ReadLine stored, so 2, 3, 4 and 6 mean
                    ' three, four, five and seven numbers. A line with six numbers, or any other
                    ' count, is refused and reported with iRet + 1 as its count. For example, 30.0
                    ' 12.5 0.3 gives iRet = 2, and the row becomes 30.0, 12.5, 0.3, -0.3.
                    Select Case iRet
                        Case 2 'XdataN with two-point angles
                            XExpdata(NExpmax, 0) = Sdata(0) : XExpdata(NExpmax, 1) = Sdata(1) : XExpdata(NExpmax, 2) = Sdata(2)
                            ' In the two-point forms the fourth column is the negated third.
                            XExpdata(NExpmax, 3) = -Sdata(2)
                            ' Rows without P data get -999, 1 and -1 in columns 1 to 3.
                            PExpdata(NExpmax, 0) = Sdata(0) : PExpdata(NExpmax, 1) = -999 : PExpdata(NExpmax, 2) = 1 : PExpdata(NExpmax, 3) = -1
                        Case 3 'XdataN
                            XExpdata(NExpmax, 0) = Sdata(0) : XExpdata(NExpmax, 1) = Sdata(1) : XExpdata(NExpmax, 2) = Sdata(2) : XExpdata(NExpmax, 3) = Sdata(3)
                            PExpdata(NExpmax, 0) = Sdata(0) : PExpdata(NExpmax, 1) = -999 : PExpdata(NExpmax, 2) = 1 : PExpdata(NExpmax, 3) = -1
                        Case 4 'PdataN with two-point angles
                            XExpdata(NExpmax, 0) = Sdata(0) : XExpdata(NExpmax, 1) = Sdata(1) : XExpdata(NExpmax, 2) = Sdata(2)
                            XExpdata(NExpmax, 3) = -Sdata(2)
                            PExpdata(NExpmax, 0) = Sdata(0) : PExpdata(NExpmax, 1) = Sdata(3) : PExpdata(NExpmax, 2) = Sdata(4) : PExpdata(NExpmax, 3) = -Sdata(4)
                        Case 6 'PdataN
                            XExpdata(NExpmax, 0) = Sdata(0) : XExpdata(NExpmax, 1) = Sdata(1) : XExpdata(NExpmax, 2) = Sdata(2) : XExpdata(NExpmax, 3) = Sdata(3)
                            PExpdata(NExpmax, 0) = Sdata(0) : PExpdata(NExpmax, 1) = Sdata(4) : PExpdata(NExpmax, 2) = Sdata(5) : PExpdata(NExpmax, 3) = Sdata(6)
                        Case Else
                            MessageBox.Show("Data Missing: " + defpath + vbCrLf _
                                            + "NExpmax=" & NExpmax & " number of data=" & iRet + 1, "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                    End Select

                End If
            Next line1
            ' A file that is empty or holds only comments reaches here with NExpmax = -1.
            If NExpmax < 0 Then
                MessageBox.Show("ERROR: Data Missing: " + defpath + vbCrLf _
                                + "number of Experimetal data =" & NExpmax, "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Display is re-enabled and the path remembered only after every line has been
            ' accepted.
            CheckBox3.Enabled = True
            CheckBox3.Checked = True
            FExpName = defpath
        End If
    End Sub
    '--- Reading Line (required Microsoft.VisualBasic)
    Private Sub ReadLine(ByVal Linestr As String, ByRef Xdata() As Double, ByRef nXmax As Integer, ByRef Xstr0 As String)
        ' Splits a line on runs of whitespace. Callers pass trimmed lines, so there is no empty
        ' leading token. Each token goes through Val, which reads a leading number and gives 0 for
        ' text, so trailing labels such as -- Pmass become zeros in slots the callers don't read.
        ' The array is zeroed first, so slots past nXmax never keep values from the previous line.
        ' nXmax returns the index of the last token stored, capped at the array's upper bound of
        ' 10. Example: 0.1  200 gives Xdata(0) = 0.1, Xdata(1) = 200 and nXmax = 1.
        Dim comps As String() = System.Text.RegularExpressions.Regex.Split(Linestr, "\s+")
        nXmax = Math.Min(comps.Length - 1, Xdata.Length - 1)
        Array.Clear(Xdata, 0, Xdata.Length)
        For ic As Integer = 0 To nXmax
            Xdata(ic) = Val(comps(ic))
        Next
        ' The first token is also returned, which is how file names reach the parameter reader. A
        ' name in double quotes is returned whole, blanks and all, without its quotes.
        Xstr0 = If(Linestr.StartsWith(ChrW(&H22)), Split(Linestr, ChrW(&H22))(1), Trim(comps(0)))
    End Sub

    ''' <summary>
    ''' TextBox21 is editable only while the second entry of ComboBox2 is selected.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        If ComboBox2.SelectedIndex = 1 Then
            TextBox21.Enabled = True
        Else
            TextBox21.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The three NearFarOff/NearFarOn items form one radio group. Each click checks its own item
    ''' and clears the other two, so exactly one is checked once any has been clicked.
    ''' </summary>
    Private Sub NearFarOffToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NearFarOffToolStripMenuItem.Click
        Me.NearFarOffToolStripMenuItem.Checked = True
        Me.NearFarOnType1ToolStripMenuItem.Checked = False
        Me.NearFarOnType2ToolStripMenuItem.Checked = False
    End Sub

    Private Sub NearFarOnType1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NearFarOnType1ToolStripMenuItem.Click
        Me.NearFarOffToolStripMenuItem.Checked = False
        Me.NearFarOnType1ToolStripMenuItem.Checked = True
        Me.NearFarOnType2ToolStripMenuItem.Checked = False
    End Sub

    Private Sub NearFarOnType2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NearFarOnType2ToolStripMenuItem.Click
        Me.NearFarOffToolStripMenuItem.Checked = False
        Me.NearFarOnType1ToolStripMenuItem.Checked = False
        Me.NearFarOnType2ToolStripMenuItem.Checked = True
    End Sub

    ''' <summary>
    ''' The two NearFarPol items form a separate pair, switched the same way.
    ''' </summary>
    Private Sub NearFarPolType1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NearFarPolType1ToolStripMenuItem.Click
        Me.NearFarPolType1ToolStripMenuItem.Checked = True
        Me.NearFarPolType2ToolStripMenuItem.Checked = False
    End Sub

    Private Sub NearFarPolType2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NearFarPolType2ToolStripMenuItem.Click
        Me.NearFarPolType1ToolStripMenuItem.Checked = False
        Me.NearFarPolType2ToolStripMenuItem.Checked = True
    End Sub

    ''' <summary>
    ''' Reads a parameter file where each value's meaning comes from its position. np counts only
    ''' lines that are not blank and do not start with *, so the first counted line (the version
    ''' line the saver writes) is skipped. The next counted line fills Pmass, Pzz and Pspin, and so
    ''' on through the two file names. Lines after the sixteenth match no case and are ignored, and
    ''' no /end/ marker is recognised. The file names are only stored here; neither file is loaded.
    ''' </summary>
    Private Sub FileReadParametersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileReadParametersToolStripMenuItem.Click
        Dim ofd1 As New OpenFileDialog()
        Dim defpath, inpstr As String
        Dim Sdata(10) As Double
        Dim iRet As Integer, Xstr0 As String = ""

        defpath = FParaName
        ofd1.Title = "Parameterl File を開く"
        Try
            ofd1.InitialDirectory = System.IO.Path.GetDirectoryName(defpath)
            ofd1.FileName = Trim(System.IO.Path.GetFileName(defpath))
        Catch
            ofd1.InitialDirectory = AppPath
            ofd1.FileName = ""
        End Try

        If ofd1.ShowDialog() = DialogResult.OK Then
            defpath = ofd1.FileName
            Dim sr As System.IO.StreamReader = Nothing
            Try
                sr = New System.IO.StreamReader(defpath)
                Using (sr)
                    inpstr = sr.ReadToEnd
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Error: " + defpath, MessageBoxButtons.OK, MessageBoxIcon.Error)
                If Not (sr Is Nothing) Then
                    sr.Close()
                End If
                Exit Sub
            End Try
            Dim lines As String() = Regex.Split(inpstr, "\r?\n")
            Dim np As Integer = 0
            For Each line1 In lines
                line1 = Trim(line1)
                If line1 <> "" AndAlso Microsoft.VisualBasic.Left(line1, 1) <> "*" Then
                    ReadLine(line1, Sdata, iRet, Xstr0)
                    Select Case np
                        Case 1 'Pmass, Pzz, Pspin
                            Pmass = Sdata(0) : Pzz = Sdata(1) : Pspin = Sdata(2)
                        Case 2 'Tmass, Tzz
                            Tmass = Sdata(0) : Tzz = Sdata(1)
                        Case 3 'Elab, KntlE
                            ' Fix truncates toward zero before CInt, so 2.9 becomes 2.
                            Elab = Sdata(0) : KntlE = CInt(Fix(Sdata(1)))
                        Case 4 'V0, r0R, aR
                            PParm(0) = Sdata(0) : PParm(1) = Sdata(1) : PParm(2) = Sdata(2)
                        Case 5 'W0, r0I, aI
                            PParm(3) = Sdata(0) : PParm(4) = Sdata(1) : PParm(5) = Sdata(2)
                        Case 6 'WD, r0ID, aID
                            PParm(6) = Sdata(0) : PParm(7) = Sdata(1) : PParm(8) = Sdata(2)
                        Case 7 'r0C, r0C(P)
                            PParm(9) = Sdata(0) : PParm(10) = Sdata(1)
                        Case 8 'VSO, r0RS, aRS
                            PParm(11) = Sdata(0) : PParm(12) = Sdata(1) : PParm(13) = Sdata(2)
                        Case 9 'WSO, r0IS, aIS
                            PParm(14) = Sdata(0) : PParm(15) = Sdata(1) : PParm(16) = Sdata(2)
                        Case 10 'KCoutype, KSOtype, KRadtype
                            KCouType = CInt(Fix(Sdata(0))) : KSOType = CInt(Fix(Sdata(1))) : KRadType = CInt(Fix(Sdata(2)))
                        Case 11 'Vfact, Wfact, VSfact, WSfact
                            PParm(17) = Sdata(0) : PParm(18) = Sdata(1) : PParm(19) = Sdata(2) : PParm(20) = Sdata(3)
                        Case 12 'DR, Rmax
                            DR = Sdata(0) : Rmax = Sdata(1)
                        Case 13 'Lmin, Lmax, Ldel
                            Lmin = CInt(Fix(Sdata(0))) : Lmax = CInt(Fix(Sdata(1))) : Ldel = CInt(Fix(Sdata(2)))
                        Case 14 'THmin, THmax, THdel
                            THmin = Sdata(0) : THmax = Sdata(1) : THdel = Sdata(2)
                        Case 15 'FPotName
                            ' ReadLine has already taken a quoted name whole and without its quotes.
                            FPotName = Xstr0 : Console.WriteLine(FPotName)
                        Case 16 'FExpName
                            FExpName = Xstr0 : Console.WriteLine(FExpName)
                        Case 0
                    End Select
                    np += 1
                End If
            Next line1
            ' Called once after parsing even when the file had fewer lines than expected, so any
            ' field not reached keeps its previous value.
            BParmToText(0)

        End If
    End Sub

    ''' <summary>
    ''' Writes the parameter file in the order FileReadParametersToolStripMenuItem_Click reads it:
    ''' comment lines starting with *, a version line, fourteen numeric lines and two quoted file
    ''' names. Each numeric line holds its values, each after two blanks, then a -- label. The
    ''' reader splits that label into tokens but never reads their slots.
    ''' </summary>
    Private Sub FileSaveParametersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileSaveParametersToolStripMenuItem.Click
        Dim Blank As String = "  " '2 Blanks
        Dim sfd1 As New SaveFileDialog()
        Dim deffn As String

        deffn = FParaName
        sfd1.Title = "保存するファイルを指定してください"
        Try
            sfd1.InitialDirectory = System.IO.Path.GetDirectoryName(deffn)
            sfd1.FileName = Trim(System.IO.Path.GetFileName(deffn))
        Catch
            sfd1.InitialDirectory = AppPath
            sfd1.FileName = ""
        End Try

        If sfd1.ShowDialog() = DialogResult.OK Then
            deffn = sfd1.FileName
            ' False overwrites any existing file, and the Using block closes it even if a write
            ' throws.
            Using sw As New StreamWriter(deffn, False)
                ' CR+LF on every system, which the readers split on as they do a bare LF.
                sw.NewLine = vbCrLf
                ' Starts with * so that every reader skips it.
                sw.WriteLine("* RENLALOR parameter file: (" + DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + ")")
                sw.WriteLine("*")
                sw.WriteLine("* ----- !! DO NOT change the order of following lines !! -----")
                ' Major, minor and revision share one line, which the reader counts and then
                ' ignores.
                sw.Write(Blank + My.Application.Info.Version.Major.ToString)
                sw.Write(Blank + My.Application.Info.Version.Minor.ToString)
                sw.Write(Blank + My.Application.Info.Version.Revision.ToString)
                sw.WriteLine("  -- RENLALOR Version (Ver.4.0β)")

                sw.Write(Blank + Pmass.ToString) 'Pmass
                sw.Write(Blank + Pzz.ToString) 'Pzz
                sw.Write(Blank + Pspin.ToString) 'Pspin
                sw.WriteLine("  -- Pmass, Pzz, Pspin")

                sw.Write(Blank + Tmass.ToString) 'Tmass
                sw.Write(Blank + Tzz.ToString) 'Tzz
                sw.WriteLine("  -- Tmass, Tzz")

                sw.Write(Blank + Elab.ToString) 'Elab
                sw.Write(Blank + KntlE.ToString) 'KntlE
                sw.WriteLine("  -- Elab, KntlE")

                sw.Write(Blank + PParm(0).ToString) 'V0
                sw.Write(Blank + PParm(1).ToString) 'r0R
                sw.Write(Blank + PParm(2).ToString) 'aR
                sw.WriteLine("  -- V0, r0R, aR")

                sw.Write(Blank + PParm(3).ToString) 'W0
                sw.Write(Blank + PParm(4).ToString) 'r0I
                sw.Write(Blank + PParm(5).ToString) 'aI
                sw.WriteLine("  -- W0, r0I, aI")

                sw.Write(Blank + PParm(6).ToString) 'WD
                sw.Write(Blank + PParm(7).ToString) 'r0ID
                sw.Write(Blank + PParm(8).ToString) 'aID
                sw.WriteLine("  -- WD, r0ID, aID")

                sw.Write(Blank + PParm(9).ToString) 'r0C
                sw.Write(Blank + PParm(10).ToString) 'r0C(P)
                sw.WriteLine("  -- r0C, r0C(P)")

                sw.Write(Blank + PParm(11).ToString) 'VSO
                sw.Write(Blank + PParm(12).ToString) 'r0RS
                sw.Write(Blank + PParm(13).ToString) 'aRS
                sw.WriteLine("  -- VSO, r0RS, aRS")

                sw.Write(Blank + PParm(14).ToString) 'WSO
                sw.Write(Blank + PParm(15).ToString) 'r0IS
                sw.Write(Blank + PParm(16).ToString) 'aIS
                sw.WriteLine("  -- WSO, r0IS, aIS")

                sw.Write(Blank + KCouType.ToString) 'KCoutype
                sw.Write(Blank + KSOType.ToString) 'KSOtype
                sw.Write(Blank + KRadType.ToString) 'KRadtype
                sw.WriteLine("  -- KCoutype, KSOtype, KRadtype")

                sw.Write(Blank + PParm(17).ToString) 'Vfact
                sw.Write(Blank + PParm(18).ToString) 'Wfact
                sw.Write(Blank + PParm(19).ToString) 'VSfact
                sw.Write(Blank + PParm(20).ToString) 'WSfact
                sw.WriteLine("  -- Vfact, Wfact, VSfact, WSfact")

                sw.Write(Blank + DR.ToString) 'DR
                sw.Write(Blank + Rmax.ToString) 'Rmax
                sw.WriteLine("  -- DR, Rmax")

                sw.Write(Blank + Lmin.ToString) 'Lmin
                sw.Write(Blank + Lmax.ToString) 'Lmax
                sw.Write(Blank + Ldel.ToString) 'Ldel
                sw.WriteLine("  -- Lmin, Lmax, Ldel")

                sw.Write(Blank + THmin.ToString) 'THmin
                sw.Write(Blank + THmax.ToString) 'THmax
                sw.Write(Blank + THdel.ToString) 'THdel
                sw.WriteLine("  -- THmin, THmax, THdel")

                ' Names are quoted so a path with blanks survives ReadLine's whitespace split; the
                ' reader takes back the text between the first two quotes.
                sw.WriteLine(ChrW(&H22) + FPotName + ChrW(&H22) + "  -- potential file")
                sw.WriteLine(ChrW(&H22) + FExpName + ChrW(&H22) + "  -- exp data file")

            End Using
            ' Set only after the Using block has closed the file, so the next save or read dialog
            ' starts at this file.
            FParaName = deffn
        End If
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each GOP item passes a fixed code to GlobalOP: 1 through 7, and 21.
    ''' </summary>
    Private Sub GOP1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GOP1ToolStripMenuItem.Click
        GlobalOP(1)
    End Sub
    Private Sub GOP2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GOP2ToolStripMenuItem.Click
        GlobalOP(2)
    End Sub
    Private Sub GOP3ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GOP3ToolStripMenuItem.Click
        GlobalOP(3)
    End Sub
    Private Sub GOP4ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GOP4ToolStripMenuItem.Click
        GlobalOP(4)
    End Sub
    Private Sub GOP5ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GOP5ToolStripMenuItem.Click
        GlobalOP(5)
    End Sub
    Private Sub GOP6ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GOP6ToolStripMenuItem.Click
        GlobalOP(6)
    End Sub
    Private Sub GOP7ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GOP7ToolStripMenuItem.Click
        GlobalOP(7)
    End Sub
    Private Sub GOP21ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GOP21ToolStripMenuItem.Click
        GlobalOP(21)
    End Sub

    ''' <summary>
    ''' Builds a reference text listing the global OP sets with the mass and energy ranges each
    ''' covers. It shows the text in a frmAbout window with this form's back color. Show is used
    ''' rather than ShowDialog, so the main form stays usable while the list is open.
    ''' </summary>
    Private Sub GOP99ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GOP99ToolStripMenuItem.Click
        Dim DLM As New StringBuilder(16000)
        Dim CRLF As String = vbCrLf
        Dim STitle As String = "Global OP"
        DLM.Append("--- Nucleon OP ---" + CRLF)
        DLM.Append("  * Becchetti-Greenlees: Phys.Rev. 182, 1190 (1969)" + CRLF)
        DLM.Append("          Proton & Neutron" + CRLF)
        DLM.Append("          A > 40 , E <= 50 MeV" + CRLF)
        DLM.Append(CRLF)
        DLM.Append("  * Watson-Singh-Segel: Phys.Rev. 182, 977 (1969)" + CRLF)
        DLM.Append("          Proton & Neutron" + CRLF)
        DLM.Append("          A = 6Li-16O, 10 <= ELAB <= 50 MeV" + CRLF)
        DLM.Append(CRLF)
        DLM.Append("  * Menet et al: Phys.Rev. C4, 1114 (1971)" + CRLF)
        DLM.Append("          Proton & Neutron" + CRLF)
        DLM.Append("          A = 12C(?)-208Pb, 30 <= ELAB <= 60 MeV" + CRLF)
        DLM.Append(CRLF)
        DLM.Append("  * Walter-Guss:" + CRLF)
        DLM.Append("      Nuclear Data for Basic and Applied Science, Vol.2, p.1079" + CRLF)
        DLM.Append("      Nucleon-Nucleus Optical Model up to 200 MeV" + CRLF)
        DLM.Append("      Proceedings of a specialists meeting, p.199-" + CRLF)
        DLM.Append("          Proton & Neutron" + CRLF)
        DLM.Append("          54 <= A <= 208, 10 <= ELAB <= 80 MeV" + CRLF)
        DLM.Append(CRLF)
        DLM.Append("  * CH89: Varner et al. Phys.Rep. 201, 57 (1991)" + CRLF)
        DLM.Append("          Proton & Neutron" + CRLF)
        DLM.Append("          40 <= A <= 209, 10 <= ELAB <= 65 MeV" + CRLF)
        DLM.Append(CRLF)
        DLM.Append("  * Koning-Delaroche. Nucl.Phys. A713, 231 (2003)" + CRLF)
        DLM.Append("          Proton & Neutron" + CRLF)
        DLM.Append("          24 <= A <= 209, 1 keV <= ELAB <= 200 MeV" + CRLF)
        DLM.Append(CRLF)
        DLM.Append("  * Schwandt et al: Phys.Rev. C26, 55 (1982)" + CRLF)
        DLM.Append("          Proton" + CRLF)
        DLM.Append("          24 <= A <= 208, 80 <= ELAB <= 180 MeV" + CRLF)
        DLM.Append(CRLF)
        DLM.Append("--- Deuteron OP ---" + CRLF)
        DLM.Append("  * Daehnick et al.: Phys.Rev. C21, 2253 (1980)" + CRLF)
        DLM.Append("           27 <= A <= 238, 11.8 <= ELAB <= 90 MeV" + CRLF)
        DLM.Append("               Set DCV L")
        Dim frmf As frmAbout = New frmAbout(STitle, DLM.ToString())
        frmf.BackColor = Me.BackColor
        frmf.Show()
    End Sub
End Class
