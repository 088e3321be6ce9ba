Imports System.Globalization
Imports System.Reflection

Public Class FileTests
    ''' <summary>The parameter boxes and lists, as the parameter file holds them.</summary>
    Private Shared Function Fields(f As frmMain) As String()
        ' Takes every control of the four group boxes, then renders each text box as "name=text"
        ' and each combo box as "name=index", text boxes first. Two snapshots taken from the same
        ' window list the controls in the same order, so Assert.Equal can compare the arrays
        ' element by element.
        Dim boxes = {f.GroupBox1, f.GroupBox3, f.GroupBox4, f.GroupBox6}.SelectMany(Function(g) g.Controls.Cast(Of Control)())
        Return boxes.OfType(Of TextBox)().Select(Function(t) t.Name & "=" & t.Text).Concat(
               boxes.OfType(Of ComboBox)().Select(Function(c) c.Name & "=" & c.SelectedIndex)).ToArray()
    End Function

    <Fact>
    Public Sub SavedParametersReadBackIntoEveryField()
        ' The file is deleted first, so the read-back below sees only what this run saves.
        Dim par = Path.Combine(Path.GetTempPath(), "saved.par")
        File.Delete(par)
        ' On a system whose decimal separator is a comma too.
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        RunMain(Sub(f)
                    f.TextBox1.Text = "2"
                    f.TextBox3.Text = "1"
                    f.TextBox4.Text = "90"
                    f.TextBox5.Text = "40"
                    f.TextBox6.Text = "50"
                    f.TextBox11.Text = "60"
                    f.ComboBox2.SelectedIndex = 1
                    f.TextBox36.Text = "30"
                    f.TextBox40.Text = "2"
                    ' The save writes what the last calculation took from the boxes.
                    f.Button1.PerformClick()
                    ' Taken after the calculation, so it holds exactly the values the save is
                    ' expected to write.
                    Dim saved = Fields(f)
                    ' Queues the path that the save dialog is answered with.
                    Reply(par)
                    f.FileSaveParametersToolStripMenuItem.PerformClick()
                    Dim text = File.ReadAllText(par)
                    ' A file of 20 lines, each ended by CR+LF, splits into 21 pieces, the last one
                    ' empty, so the count of CR+LF is 20.
                    Assert.Equal(20, text.Split({vbCrLf}, StringSplitOptions.None).Length - 1)
                    ' With every CR+LF pair removed, a leftover LF would be a line break without
                    ' CR.
                    Assert.DoesNotContain(vbLf, text.Replace(vbCrLf, ""))
                    ' Every changed field gets a value different from the saved one. Without this
                    ' the equality after the read would prove nothing, which the NotEqual below
                    ' checks.
                    f.TextBox1.Text = "1"
                    f.TextBox11.Text = "45"
                    f.ComboBox2.SelectedIndex = 0
                    f.TextBox36.Text = "25"
                    f.TextBox40.Text = "1"
                    Assert.NotEqual(saved, Fields(f))
                    Reply(par)
                    f.FileReadParametersToolStripMenuItem.PerformClick()
                    Assert.Equal(saved, Fields(f))
                    ' Only the two file dialogs were answered, so neither the save nor the read
                    ' opened a message box.
                    Assert.Equal(2, Seen.Count)
                End Sub)
    End Sub

    <Fact>
    Public Sub PotentialFileIsScaledIntoTheCalculationAndRefusedWhenShort()
        ' Two Woods-Saxon shapes: a depth of 40 at radius 4.5 with diffuseness 0.6, and a depth of
        ' 5 at radius 5.0 with diffuseness 0.4.
        Dim v = Function(r As Double) -40 / (1 + Math.Exp((r - 4.5) / 0.6))
        Dim w = Function(r As Double) -5 / (1 + Math.Exp((r - 5.0) / 0.4))
        ' There are 201 rows at r = 0.0 to 20.0 in steps of 0.1. The "R" format writes round-trip
        ' doubles, which is what lets the values be compared to 12 digits below.
        Dim rows = Enumerable.Range(0, 201).Select(Function(i) String.Format(CultureInfo.InvariantCulture, "{0:0.0}  {1:R}  {2:R}  0  0", i * 0.1, v(i * 0.1), w(i * 0.1))).ToArray()
        Dim good = TempFile("scaled.pot", {"* R V W VSO WSO", "0.1  201"}.Concat(rows).ToArray())
        ' The header still declares 201 rows but only 200 follow. This gives np=199 against
        ' NRPfile=200, both counted from zero.
        Dim tooShort = TempFile("short.pot", {"0.1  201"}.Concat(rows.Take(200)).ToArray())
        RunMain(Sub(f)
                    Reply(tooShort)
                    f.Button8.PerformClick()
                    ' A file dialog has no message text, so its entry ends at the caption; the
                    ' read error follows it.
                    Assert.Equal({"Potential File を開く: ", "Read Error: Data Missing: " & tooShort & vbCrLf & "np=199 <> NRPfile=200"}, Seen)
                    Assert.Equal("File Select", f.Button8.Text)
                    Assert.False(f.CheckBox1.Enabled)
                    Reply(good)
                    f.Button8.PerformClick()
                    Assert.Equal("File Off", f.Button8.Text)
                    Assert.True(f.CheckBox1.Enabled AndAlso f.CheckBox1.Checked)
                    Assert.All({f.TextBox28, f.TextBox29, f.TextBox30, f.TextBox31}, Sub(t) Assert.True(t.Enabled))
                    ' The factor in TextBox28 scales only the real part: VVV is checked against
                    ' 2·v, while WWW stays equal to w.
                    f.TextBox28.Text = "2"
                    f.Button1.PerformClick()
                    ' The third entry is the good file's dialog; the calculation itself opened no
                    ' message box.
                    Assert.Equal(3, Seen.Count)
                    ' Index i matches r = i·0.1, so the file's rows land one to one on the
                    ' calculation's grid.
                    For i = 0 To f.NRmax
                        Assert.Equal(2 * v(i * 0.1), f.VVV(i), 12)
                        Assert.Equal(w(i * 0.1), f.WWW(i), 12)
                    Next
                    ' A click while a file is on switches it off and disables its check box again.
                    f.Button8.PerformClick()
                    Assert.Equal("File Select", f.Button8.Text)
                    Assert.False(f.CheckBox1.Enabled)
                End Sub)
    End Sub

    <Fact>
    Public Sub ExperimentalDataReachTheCrossSectionAndPolarizationPlots()
        ' The second row carries polarization and the first does not. Rows after "/end/" are not
        ' read, since only angles 10 and 20 are stored.
        Dim good = TempFile("exp.dat", "* angle X error [Pol error]", "10  1.2  0.1", "20  0.8  0.05  0.3  0.02", "/end/", "30  1  1")
        ' A second row with six numbers fails the read, as shown by "number of data=6".
        Dim bad = TempFile("expbad.dat", "10  1.2  0.1", "20  0.8  0.05  0.3  0.02  7")
        Dim one = TempFile("expone.dat", "40  1.5  0.1  0.25  0.02")
        Dim points = GetType(frmPlot).GetField("XYExpstore", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Reads the plot window's private point array; Cast walks a Double(,) in row-major order,
        ' so each group of four values is one point.
        Dim stored = Function() CType(points.GetValue(Newest(Of frmPlot)()), Double(,)).Cast(Of Double)()
        RunMain(Sub(f)
                    Reply(bad)
                    f.Button9.PerformClick()
                    Assert.Equal({"Experimental data File を開く: ", "Read Error: Data Missing: " & bad & vbCrLf & "NExpmax=1 number of data=6"}, Seen)
                    Assert.False(f.CheckBox3.Enabled)
                    Reply(good)
                    f.Button9.PerformClick()
                    Assert.True(f.CheckBox3.Enabled AndAlso f.CheckBox3.Checked)
                    Calculate(f)
                    f.Button6.PerformClick()
                    ' Each point is stored as angle, value, +error, −error.
                    Assert.Equal({10, 1.2, 0.1, -0.1, 20, 0.8, 0.05, -0.05}, stored())
                    f.Button7.PerformClick()
                    ' A point without polarization is still kept, with the value −999 and errors
                    ' of ±1.
                    Assert.Equal({10, -999, 1, -1, 20, 0.3, 0.02, -0.02}, stored())
                    ' A file of one point (NExpmax = 0) reaches both plots too.
                    Reply(one)
                    f.Button9.PerformClick()
                    f.Button6.PerformClick()
                    Assert.Equal({40, 1.5, 0.1, -0.1}, stored())
                    f.Button7.PerformClick()
                    Assert.Equal({40, 0.25, 0.02, -0.02}, stored())
                    ' A file that then fails leaves no data to show.
                    Reply(bad)
                    f.Button9.PerformClick()
                    ' After a failed read the check box is both disabled and unchecked, so no
                    ' stale points remain selectable.
                    Assert.False(f.CheckBox3.Enabled OrElse f.CheckBox3.Checked)
                End Sub)
    End Sub
End Class
