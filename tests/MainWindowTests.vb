''' <summary>
''' These tests drive the main window through RunMain, acting on its boxes, combo boxes and menu
''' items. The checks then read the boxes, the public result arrays, and the message boxes recorded
''' in Seen. The output buttons are enabled only after a calculation succeeds. Warnings that ask a
''' question are answered from the replies queued with Reply, and the chosen answer decides whether
''' the calculation goes on.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Public Sub StartShowsTheDefaults()
        RunMain(Sub(f)
                    Assert.Equal("Renlalor Ver.4.0β", f.Text)
                    Assert.Equal("p(1) + Ni(58)", f.Label12.Text)
                    Assert.Equal("35.00", f.TextBox6.Text)
                    ' FacLog(n) is ln n!, so FacLog(3) = ln 6.
                    Assert.Equal(Math.Log(6), FacLog(3), 12)
                    For Each b In {f.Button2, f.Button3, f.Button4, f.Button5, f.Button6, f.Button7}
                        Assert.False(b.Enabled)
                    Next
                End Sub)
    End Sub

    <Fact>
    Public Sub CalculateFillsResultsAndEnablesOutputs()
        RunMain(Sub(f)
                    Calculate(f)
                    Assert.Empty(Seen)
                    ' The centre-of-mass energy is 35 · 58/59 ≈ 34.41 MeV for p + 58Ni.
                    Dim ecm = 35.0 * 58 / 59
                    ' This is 2μ/(ħc)², with the reduced mass 58/59 in atomic mass units times
                    ' 931.494 MeV and ħc = 197.327 MeV·fm, so k = √(ffmm·Ecm) is in fm⁻¹.
                    Dim ffmm = 2 * (58.0 / 59) * 931.49410242 / 197.3269804 ^ 2
                    Dim k = Math.Sqrt(ffmm * ecm)
                    Assert.Equal(ecm, Val(f.TextBox7.Text), 6)
                    Assert.Equal(k, Val(f.TextBox8.Text), 6)
                    ' The Sommerfeld parameter is Z1·Z2·e²·μ/(ħ²k) with Z = 28 for Ni and e² =
                    ' 1.44 MeV·fm, written here through ffmm/2.
                    Assert.Equal(28 * 1.4399645 * ffmm / (2 * k), Val(f.TextBox9.Text), 5)
                    ' This is k times the radial step of 0.1 fm.
                    Assert.Equal(0.1 * k, Val(f.TextBox10.Text), 6)
                    Assert.Equal("150", f.TextBox34.Text)
                    Assert.True(f.ReacX > 0)
                    Assert.All(f.SMabs.Cast(Of Double), Sub(s) Assert.InRange(s, 0.0, 1.0))
                    ' With an absorptive potential, |S| stays within 0 to 1, and below 1 for L =
                    ' 0.
                    Assert.True(f.SMabs(0, 0) < 1)
                    For Each b In {f.Button2, f.Button3, f.Button4, f.Button5, f.Button6, f.Button7}
                        Assert.True(b.Enabled)
                    Next
                End Sub)
    End Sub

    <Fact>
    Public Sub WarningsStopOrGoOnAsAnswered()
        RunMain(Sub(f)
                    ' Lmax above Ldim is an error without a question, so it consumes no reply and
                    ' the outputs stay disabled.
                    f.TextBox36.Text = "200"
                    f.Button1.PerformClick()
                    Assert.Equal({"Error in READY: Dimension Error: Lmax > Ldim" & vbCrLf & "Lmax=200 Ldim=150"}, Seen)
                    Assert.False(f.Button2.Enabled)
                    f.TextBox36.Text = "24"
                    f.TextBox32.Text = "0.5"
                    Reply("No")
                    ' "No" to the DRHO warning stops the run, so the outputs stay disabled.
                    f.Button1.PerformClick()
                    Assert.StartsWith("Warning in READY: << WARNING >> .... DRHO > 0.3 !!", Seen(1))
                    Assert.False(f.Button2.Enabled)
                    ' Alpha on alpha: Yes symmetrizes, so only even L are solved.
                    f.TextBox32.Text = "0.1"
                    ' Projectile and target are both set to A = 4 and Z = 2, which makes them look
                    ' identical and brings up the question answered with Yes.
                    For Each t In {f.TextBox1, f.TextBox4}
                        t.Text = "4"
                    Next
                    For Each t In {f.TextBox2, f.TextBox5}
                        t.Text = "2"
                    Next
                    f.TextBox3.Text = "0"
                    Reply("Yes")
                    f.Button1.PerformClick()
                    Assert.Equal(3, Seen.Count)
                    Assert.StartsWith("identical?: Projectile and Target seem to be identical particles.", Seen(2))
                    Assert.True(f.Button2.Enabled)
                    For l = 0 To 24
                        ' After symmetrization, odd L drop out (|S| = 0) and even L are 1, to 3
                        ' digits.
                        Assert.Equal(If(l Mod 2 = 0, 1.0, 0.0), f.SMabs(l, 0), 3)
                    Next
                    ' A failed run after a good one leaves no output enabled on the zeroed results.
                    f.TextBox36.Text = "200"
                    f.Button1.PerformClick()
                    Assert.False(f.Button2.Enabled OrElse f.Button7.Enabled OrElse f.ComboBox5.Enabled)
                End Sub)
    End Sub

    <Fact>
    Public Sub GlobalSetFillsTheBoxesAndWarnsOutsideItsRange()
        RunMain(Sub(f)
                    ' Watson-Singh-Segel on p + 12C at 30 MeV, inside its range: no warning.
                    f.TextBox4.Text = "12"
                    f.TextBox5.Text = "6"
                    f.TextBox6.Text = "30"
                    f.GOP2ToolStripMenuItem.PerformClick()
                    Assert.Empty(Seen)
                    ' Worked value: 60 + 0.4·6/12^(1/3) − 0.3·30·12/13 ≈ 60 + 1.048 − 8.308 ≈
                    ' 52.74 MeV.
                    Assert.Equal(60 + 0.4 * 6 / 12 ^ (1 / 3) - 0.3 * 30 * 12 / 13, Val(f.TextBox11.Text), 9)
                    Assert.Equal(1, f.ComboBox3.SelectedIndex)
                    ' Becchetti-Greenlees is for A > 40: the warning's Cancel leaves every box.
                    Reply("Cancel")
                    f.GOP1ToolStripMenuItem.PerformClick()
                    ' The out-of-range warning is shown once, and Cancel changes neither the depth
                    ' nor the combo box.
                    Assert.Equal({"Warning: This set is OK for Tmass>40, Elab<50."}, Seen)
                    Assert.Equal(60 + 0.4 * 6 / 12 ^ (1 / 3) - 0.3 * 30 * 12 / 13, Val(f.TextBox11.Text), 9)
                    Assert.Equal(1, f.ComboBox3.SelectedIndex)
                    ' OK goes on with the set.
                    Reply("OK")
                    f.GOP1ToolStripMenuItem.PerformClick()
                    Assert.Equal(0, f.ComboBox3.SelectedIndex)
                    ' Worked value: 54 − 0.32·30 + 1.048 ≈ 45.45 MeV.
                    Assert.Equal(54 - 0.32 * 30 + 0.4 * 6 / 12 ^ (1 / 3), Val(f.TextBox11.Text), 9)
                End Sub)
    End Sub

    <Fact>
    Public Sub NearFarItemsAreRadioGroupsAndSplitTheCrossSection()
        RunMain(Sub(f)
                    f.NearFarOnType1ToolStripMenuItem.PerformClick()
                    f.NearFarPolType2ToolStripMenuItem.PerformClick()
                    ' Clicking an item unchecks its siblings in its own group only, so the choice
                    ' in the other group stays as clicked.
                    Assert.Equal({False, True, False}, {f.NearFarOffToolStripMenuItem.Checked, f.NearFarOnType1ToolStripMenuItem.Checked, f.NearFarOnType2ToolStripMenuItem.Checked})
                    Assert.Equal({False, True}, {f.NearFarPolType1ToolStripMenuItem.Checked, f.NearFarPolType2ToolStripMenuItem.Checked})
                    Calculate(f)
                    Assert.Equal(1, f.KntlNF)
                    For k = 0 To f.NTHmax
                        ' With near/far on, columns 1 and 2 of AXsc hold the two parts, both
                        ' positive at every angle.
                        Assert.True(f.AXsc(k, 1) > 0 AndAlso f.AXsc(k, 2) > 0)
                    Next
                    f.NearFarOffToolStripMenuItem.PerformClick()
                    Assert.Equal({True, False, False}, {f.NearFarOffToolStripMenuItem.Checked, f.NearFarOnType1ToolStripMenuItem.Checked, f.NearFarOnType2ToolStripMenuItem.Checked})
                    Calculate(f)
                    For k = 0 To f.NTHmax
                        ' With near/far off, the calculation leaves both part columns at zero.
                        Assert.Equal(0.0, f.AXsc(k, 1))
                        Assert.Equal(0.0, f.AXsc(k, 2))
                    Next
                End Sub)
    End Sub

    <Fact>
    Public Sub OnlySphereSphereEnablesTheProjectileRadius()
        RunMain(Sub(f)
                    Assert.False(f.TextBox21.Enabled)
                    f.ComboBox2.SelectedIndex = 1
                    ' Only index 1 of ComboBox2 enables the projectile radius; indices 0 and 2
                    ' disable it.
                    Assert.True(f.TextBox21.Enabled)
                    f.ComboBox2.SelectedIndex = 2
                    Assert.False(f.TextBox21.Enabled)
                End Sub)
    End Sub
End Class
