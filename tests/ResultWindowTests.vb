Imports System.Reflection

Public Class ResultWindowTests
    Private Shared Function Lines(o As frmOutput) As String()
        ' The line indices used by these tests count from this split on CR+LF.
        Return o.TextBox1.Text.Split({vbCrLf}, StringSplitOptions.None)
    End Function

    ''' <summary>How many curves a plot window holds (its Kmax + 1).</summary>
    Private Shared Function Curves(p As frmPlot) As Integer
        ' Kmax is private and read by reflection; it is the last curve index, so the count is one
        ' more.
        Return CInt(GetType(frmPlot).GetField("Kmax", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p)) + 1
    End Function

    ''' <summary>Whether the plot's picture shows a pixel of this colour.</summary>
    Private Shared Function Shows(p As frmPlot, c As Color) As Boolean
        ' Checks every pixel with GetPixel until the first exact ARGB match. A blended shade of
        ' the colour does not count.
        Dim bmp = CType(p.PictureBox1.Image, Bitmap)
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                If bmp.GetPixel(x, y).ToArgb() = c.ToArgb() Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub PotentialTableListsEachStepAndTheIntegrals()
        RunMain(Sub(f)
                    Calculate(f)
                    f.Button2.PerformClick()
                    Dim o = Newest(Of frmOutput)()
                    Dim t = Lines(o)
                    ' The index of the heading minus one is the number of lines before it: one
                    ' header line plus 151 potential rows.
                    Assert.Equal(1 + 151, Array.IndexOf(t, "--- Volume Intgral ---") - 1)
                    ' The real volume integral per nucleon pair of a 47 MeV Woods-Saxon well on 58Ni.
                    Dim perNucleon = Val(t.Single(Function(l) l.StartsWith("/nucl.")).Substring(7))
                    Assert.InRange(perNucleon, -500, -300)
                    Assert.StartsWith("RMSR", t(t.Length - 2))
                    o.TextBox2.Text = "10"
                    o.Button1.PerformClick()
                    ' A step of 10 lists every tenth of the 151 rows, indices 0, 10, …, 150, which
                    ' makes 16 rows.
                    Assert.Equal(1 + 16, Array.IndexOf(Lines(o), "--- Volume Intgral ---") - 1)
                    For Each bad In {"0", "x"}
                        o.TextBox2.Text = bad
                        o.Button1.PerformClick()
                        ' A step of 0 or a non-number is reset to 1 and lists all 151 rows again.
                        Assert.Equal("1", o.TextBox2.Text)
                        Assert.Equal(1 + 151, Array.IndexOf(Lines(o), "--- Volume Intgral ---") - 1)
                    Next
                End Sub)
    End Sub

    <Fact>
    Public Sub SMatrixTableListsEachAllowedLAndJ()
        RunMain(Sub(f)
                    Calculate(f)
                    f.Button3.PerformClick()
                    Dim t = Lines(Newest(Of frmOutput)())
                    Dim minus = Array.IndexOf(t, "===  J = L -0.5  ===")
                    Dim plus = Array.IndexOf(t, "===  J = L +0.5  ===")
                    ' L = 0 has no J = L - 1/2.
                    Assert.Equal(2 + 25, plus - minus)
                    ' Two heading lines, then the rows L = 0 to 25 (26 rows), then one more line.
                    Assert.Equal(2 + 26 + 1, t.Length - plus)
                    For l = 0 To 25
                        Dim row = t(plus + 2 + l).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                        Assert.Equal(l, CInt(row(0)))
                        Assert.Equal(l + 0.5, Val(row(1)))
                        ' The third column of the J = L + 1/2 table is |S| from column 1 of SMabs.
                        Assert.Equal(f.SMabs(l, 1), Val(row(2)), 5)
                    Next
                End Sub)
    End Sub

    <Fact>
    Public Sub CrossSectionTableHasNearFarOnlyWhenOn()
        RunMain(Sub(f)
                    Calculate(f)
                    f.Button4.PerformClick()
                    Dim t = Lines(Newest(Of frmOutput)())
                    ' One header line and 181 angle rows come before the line preceding the total
                    ' cross section heading.
                    Assert.Equal(1 + 181, Array.IndexOf(t, "--- Total Cross Section ---") - 1)
                    ' The reaction cross section is read from character 17 onward and matches
                    ' ReacX to 3 digits.
                    Assert.Equal(f.ReacX, Val(t.Single(Function(l) l.StartsWith("    Reaction")).Substring(17)), 3)
                    Assert.DoesNotContain(t, Function(l) l.Contains("(near)"))
                    f.NearFarOnType2ToolStripMenuItem.PerformClick()
                    Calculate(f)
                    f.Button4.PerformClick()
                    t = Lines(Newest(Of frmOutput)())
                    Dim head = Array.FindIndex(t, Function(l) l.Contains("(near)"))
                    ' With near/far on, the table ends with its own header, 181 rows and one more
                    ' line.
                    Assert.Equal(head + 1 + 181 + 1, t.Length)
                End Sub)
    End Sub

    <Fact>
    Public Sub CopyAllPutsTheTableOnTheClipboard()
        RunMain(Sub(f)
                    Calculate(f)
                    f.Button3.PerformClick()
                    Dim o = Newest(Of frmOutput)()
                    o.Button2.PerformClick()
                    ' Copy All puts the whole text box on the clipboard, unchanged.
                    Assert.Equal(o.TextBox1.Text, Clipboard.GetText())
                End Sub)
    End Sub

    <Fact>
    Public Sub PotentialPlotDrawsFiveCurves()
        RunMain(Sub(f)
                    Calculate(f)
                    f.Button5.PerformClick()
                    Dim p = Newest(Of frmPlot)()
                    Assert.True(p.RadioButton1.Checked)
                    ' The potential plot opens on the linear scale with five curves.
                    Assert.Equal(5, Curves(p))
                    Assert.True(Shows(p, Color.Blue) AndAlso Shows(p, Color.Red) AndAlso Shows(p, Color.Green))
                End Sub)
    End Sub

    <Fact>
    Public Sub CrossSectionPlotIsLogWithNearFarCurves()
        RunMain(Sub(f)
                    f.NearFarOnType1ToolStripMenuItem.PerformClick()
                    Calculate(f)
                    ' Index 1 of ComboBox5 opens the cross section plot on the log scale.
                    f.ComboBox5.SelectedIndex = 1
                    f.Button6.PerformClick()
                    Dim p = Newest(Of frmPlot)()
                    Assert.True(p.RadioButton2.Checked)
                    ' The top of the axis is the decade above the largest AbsX, capped at 1e5.
                    Dim top = Math.Min(Enumerable.Range(0, f.NTHmax + 1).Max(Function(k) f.AXsc(k, 0)), 100000.0)
                    ' Worked value: a largest AbsX of 345 gives log10 ≈ 2.54, Int(3.54) = 3 and a
                    ' top of 1000. A largest AbsX above 1e5 is capped to 1e5, which gives 1e6.
                    Assert.Equal(10 ^ Int(Math.Log10(top) + 1), Val(p.TextBox5.Text))
                    ' The three curves are the whole cross section and its near and far parts.
                    Assert.Equal(3, Curves(p))
                    Assert.True(Shows(p, Color.Red) AndAlso Shows(p, Color.Blue))
                End Sub)
    End Sub

    <Fact>
    Public Sub PolarizationPlotRunsFromMinusOneToOne()
        RunMain(Sub(f)
                    Calculate(f)
                    f.Button7.PerformClick()
                    Dim p = Newest(Of frmPlot)()
                    Assert.True(p.RadioButton1.Checked)
                    ' The polarization axis is fixed at −1 to 1, with one curve.
                    Assert.Equal({"-1", "1"}, {p.TextBox4.Text, p.TextBox5.Text})
                    Assert.Equal(1, Curves(p))
                    Assert.NotNull(p.PictureBox1.Image)
                End Sub)
    End Sub

    <Fact>
    Public Sub PlotWindowRedrawsRefusesBadAxesReusesAndCopies()
        RunMain(Sub(f)
                    Calculate(f)
                    f.Button7.PerformClick()
                    Dim p = Newest(Of frmPlot)()
                    Dim before = p.PictureBox1.Image
                    p.TextBox2.Text = "90"
                    p.btnPlot.PerformClick()
                    ' Replot draws a new Image object rather than drawing on the old one.
                    Assert.NotSame(before, p.PictureBox1.Image)
                    Assert.Empty(Seen)
                    p.TextBox1.Text = "100"
                    p.TextBox2.Text = "50"
                    Reply("OK")
                    p.btnPlot.PerformClick()
                    Assert.Equal({"Error in Plot: Error: Xmin >= Xmax"}, Seen)
                    ' After Xmin ≥ Xmax is refused, the axis boxes go back to the last accepted
                    ' pair, 0 and 90.
                    Assert.Equal({"0", "90"}, {p.TextBox1.Text, p.TextBox2.Text})
                    ' Unchecked, the next plot goes into the open window.
                    f.CheckBox2.Checked = False
                    f.Button7.PerformClick()
                    Assert.Same(p, Newest(Of frmPlot)())
                    Assert.Equal(1, Application.OpenForms.OfType(Of frmPlot)().Count())
                    ' The reused window keeps its polarization curve and adds the new one, which
                    ' makes two.
                    Assert.Equal(2, Curves(p))
                    p.btnCopy.PerformClick()
                    Assert.True(Clipboard.ContainsImage())
                    ' Shrunk until the picture has no height, the window redraws nothing and throws nothing.
                    p.Height = 100
                    ' At this height no room is left for the picture; the resize must neither draw
                    ' nor throw.
                    Assert.Equal(0, p.PictureBox1.Height)
                End Sub)
    End Sub

    <Fact>
    Public Sub AboutGlobalOPListsTheReferences()
        RunMain(Sub(f)
                    f.GOP99ToolStripMenuItem.PerformClick()
                    Dim a = Newest(Of frmAbout)()
                    Assert.Equal("Global OP", a.Text)
                    ' The About window for the global sets lists each reference in its text box.
                    Assert.Contains("Becchetti-Greenlees: Phys.Rev. 182, 1190 (1969)", a.TextBox1.Text)
                    Assert.Contains("Daehnick et al.: Phys.Rev. C21, 2253 (1980)", a.TextBox1.Text)
                End Sub)
    End Sub
End Class
