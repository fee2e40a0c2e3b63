<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's own window, the default instance of Main, as a user does: fills its boxes,
''' clicks Generate, closes the "Generation finished." message box and reads the files written.
''' </summary>
Public Class GenerationTests
    ''' <summary>
    ''' Sphere radius the assertions use as a wall margin: a sphere's centre must lie at least R
    ''' inside every wall. No test types TextBox_R before generating, so this value has to agree
    ''' with what that box shows.
    ''' </summary>
    Private Const R As Double = 0.1
    ''' <summary>
    ''' Slack for rounding, since positions come back from the files as text parsed into Single.
    ''' </summary>
    Private Const Tolerance As Double = 0.0001

    ''' <summary>
    ''' Each test starts from the designer's values: no saved settings and a new window.
    ''' </summary>
    Public Sub New()
        ' Removes the settings a previous run saved under the same key Main reads. The False
        ' argument makes a missing key no error, so Main_Load then finds nothing and keeps the
        ' designer's values.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Branedex\ParticleGenerator", False)
        ' Setting a My.Forms default instance to Nothing disposes it, and the next read of
        ' My.Forms.Main builds a new window.
        Global.ParticleGenerator.My.Forms.Main = Nothing
    End Sub

    ''' <summary>
    ''' Runs one generation through the window and returns the folder it wrote to. fill runs after
    ''' Show, so anything Main_Load restored is overwritten by what the test types.
    ''' </summary>
    Private Shared Function Generate(ByVal fill As Action(Of Main)) As String
        ' Each call gets its own random temp folder, so a test never reads files left by another
        ' run.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim form As Main = Global.ParticleGenerator.My.Forms.Main
        ' Show raises Load, which restores any saved settings before fill types over them.
        form.Show()
        form.TextBox_folderPath.Text = folder
        form.TextBox_fileName.Text = "run"
        fill(form)
        ' PerformClick only returns once the finished message is closed, and while that message
        ' waits this timer still ticks and closes every form but the main window.
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        ' ToArray takes a copy first, because closing a form
                                        ' removes it from Application.OpenForms during the loop.
                                        For Each open As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If open IsNot form Then open.Close()
                                        Next
                                    End Sub
            ' Started before the click, because the click blocks until the message closes and a
            ' timer started later would never get to tick.
            closer.Start()
            form.Button_Generate.PerformClick()
        End Using
        Return folder
    End Function

    ''' <summary>
    ''' Splits "a;b;c" and parses with the invariant culture, so a point is the decimal separator
    ''' whatever the machine's culture. An empty or non-numeric part throws.
    ''' </summary>
    Private Shared Function Numbers(ByVal text As String) As Single()
        Return text.Split(";"c).Select(Function(n) Single.Parse(n, Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>
    ''' Takes the first three numbers. Extra numbers are ignored, and fewer than three throws.
    ''' </summary>
    Private Shared Function Vec(ByVal text As String) As Vector3
        Dim n = Numbers(text)
        Return New Vector3(n(0), n(1), n(2))
    End Function

    ''' <summary>
    ''' The spheres of a keyword file's *manualBondingGeneration lines, in file order.
    ''' </summary>
    Private Shared Function Spheres(ByVal file As String) As List(Of (ID As Integer, Position As Vector3, BondingID As Integer))
        ' Multiline lets ^ match at each line start. The groups are the ID, the text inside
        ' position(...) and the bondingID, and the greedy .* skips whatever fields lie between
        ' them.
        Return Regex.Matches(IO.File.ReadAllText(file), "^\*manualBondingGeneration, particle='ptc', ID\((\d+)\), position\(([^)]*)\).*bondingID\((\d+)\)", RegexOptions.Multiline).
            Cast(Of Match).Select(Function(m) (CInt(m.Groups(1).Value), Vec(m.Groups(2).Value), CInt(m.Groups(3).Value))).ToList()
    End Function

    <Fact>
    Public Sub CylinderWritesEachFlexibleAsBondedSpheresInsideIt()
        Dim folder = Generate(Sub(f)
                                  f.TextBox_limit1.Text = "40"
                                  f.TextBox_limit2.Text = "10"
                                  f.TextBox_maxAmountParticles.Text = "30"
                                  f.TextBox_startID.Text = "1000"
                                  f.TextBox_startBondingID.Text = "50"
                              End Sub)
        Dim text = IO.File.ReadAllText(IO.Path.Combine(folder, "run.inp"))
        Assert.StartsWith("//////////////////////////////////// ParticleGenerator SETTINGS", text)
        Assert.Contains("// PG_volGeometry='cylinder'", text)

        ' 30 flexibles of 4 + 1 spheres, numbered on from the start IDs, each a straight rod of
        ' length 1 with its spheres evenly spaced, inside the cylinder of diameter 10 (the second
        ' width) and height 10.
        Dim found = Spheres(IO.Path.Combine(folder, "run.inp"))
        ' 30 flexibles × 5 spheres = 150 IDs, 1000 through 1149 in file order.
        Assert.Equal(Enumerable.Range(1000, 150), found.Select(Function(s) s.ID))
        ' Five spheres share a bonding ID: i = 0..4 gives 50, i = 5 gives 51, and the last, i =
        ' 149, gives 79.
        Assert.Equal(Enumerable.Range(0, 150).Select(Function(i) 50 + i \ 5), found.Select(Function(s) s.BondingID))
        For i = 0 To found.Count - 1
            Dim s = found(i).Position
            ' The axis passes through the origin: x² + y² may reach (5 − 0.1)² = 24.01.
            Assert.InRange(s.X * s.X + s.Y * s.Y, 0, (5 - R) ^ 2 + Tolerance)
            Assert.InRange(s.Z, R - Tolerance, 10 - R + Tolerance)
            ' Precision 4 compares after rounding to four decimals. Four gaps of 0.25 cover the
            ' rod length of 1.
            If i Mod 5 > 0 Then Assert.Equal(0.25, Vector3.Distance(s, found(i - 1).Position), 4)
            ' First to last sphere is 1 apart only if the four 0.25 steps are collinear, so this
            ' checks the rod is straight.
            If i Mod 5 = 4 Then Assert.Equal(1, Vector3.Distance(s, found(i - 4).Position), 4)
        Next

        ' Then 4 bondings a flexible, each sphere to the next.
        Dim bondings = Regex.Matches(text, "^\*addBonding, IDA\((\d+)\), IDB\((\d+)\)", RegexOptions.Multiline).Cast(Of Match).
            Select(Function(m) (CInt(m.Groups(1).Value), CInt(m.Groups(2).Value)))
        ' The indexed Where keeps the first four spheres of each flexible, giving the pairs
        ' (1000,1001) to (1003,1004), then (1005,1006), and so on.
        Assert.Equal(found.Where(Function(s, i) i Mod 5 < 4).Select(Function(s) (s.ID, s.ID + 1)), bondings)

        ' One flexible asked for is one written.
        folder = Generate(Sub(f) f.TextBox_maxAmountParticles.Text = "1")
        ' Same window as before: Load doesn't run again, so the earlier widths and IDs stay and
        ' only the count changes.
        Assert.Equal(5, Spheres(IO.Path.Combine(folder, "run.inp")).Count)
    End Sub

    <Fact>
    Public Sub BoxKeepsEverySphereWithinItsHalfWidthsAndHeight()
        Dim folder = Generate(Sub(f)
                                  ' Box of widths 6 and 4, so half-widths of 3 and 2, and height
                                  ' 3.
                                  f.RadioButton_box.Checked = True
                                  f.TextBox_limit1.Text = "6"
                                  f.TextBox_limit2.Text = "4"
                                  f.TextBox_limitHeight.Text = "3"
                                  f.TextBox_maxAmountParticles.Text = "50"
                              End Sub)
        Dim found = Spheres(IO.Path.Combine(folder, "run.inp"))
        Assert.Equal(50 * 5, found.Count)
        For Each s In found
            ' |X| ≤ 3 − 0.1 = 2.9, |Y| ≤ 1.9 and Z within 0.1 to 2.9.
            Assert.InRange(Math.Abs(s.Position.X), 0, 3 - R + Tolerance)
            Assert.InRange(Math.Abs(s.Position.Y), 0, 2 - R + Tolerance)
            Assert.InRange(s.Position.Z, R - Tolerance, 3 - R + Tolerance)
        Next
        ' A sphere beyond |X| = 2 could not fit within the Y half-width, so the first width spans
        ' X.
        Assert.Contains(found, Function(s) Math.Abs(s.Position.X) > 2)
    End Sub

    <Fact>
    Public Sub InsertIntervalWritesOneFileABatchSplitByHeight()
        Dim folder = Generate(Sub(f)
                                  f.TextBox_tInsertInterval.Text = "0.5"
                                  f.TextBox_normalVelocity.Text = "4"
                                  f.TextBox_tFirstInsertTime.Text = "1"
                                  f.TextBox_maxAmountParticles.Text = "60"
                              End Sub)
        ' Group 1 is the time as written, and group 2 is the file name after $workingdir/.
        Dim timings = Regex.Matches(IO.File.ReadAllText(IO.Path.Combine(folder, "run_kwt.inp")), "^\*addKeywordTiming, time\(([\d.]+)\), path='\$workingdir/([^']*)'", RegexOptions.Multiline)
        ' Exactly one timing line for each batch file in the folder.
        Assert.Equal(IO.Directory.GetFiles(folder, "run_t*.inp").Length, timings.Count)

        ' A batch a fall of velocity × interval = 2; each is written shifted down 2 per batch, so
        ' every flexible's centre starts in the band from L/2 + R = 0.6 to 2.6.
        Dim total = 0
        For i = 0 To timings.Count - 1
            ' Times run from the first insert time in interval steps: 1, 1.5, 2 and so on.
            Assert.Equal(1 + 0.5 * i, Double.Parse(timings(i).Groups(1).Value, Globalization.CultureInfo.InvariantCulture))
            ' The file name is built from the same time text, e.g. run_t1.5.inp.
            Assert.Equal("run_t" & timings(i).Groups(1).Value & ".inp", timings(i).Groups(2).Value)
            Dim batch = Spheres(IO.Path.Combine(folder, timings(i).Groups(2).Value))
            For Each flexible In batch.GroupBy(Function(s) s.BondingID)
                Assert.InRange(flexible.Average(Function(s) s.Position.Z), 0.6 - Tolerance, 2.6 + Tolerance)
            Next
            total += batch.Count
        Next
        ' All 60 flexibles reach some batch file, none lost or duplicated across batches.
        Assert.Equal(60 * 5, total)

        ' With a band of 0.001 the lowest flexible nearly always lies above the first, so batch 0
        ' is empty; the timings name only batch files that were written.
        folder = Generate(Sub(f)
                              f.TextBox_tInsertInterval.Text = "0.001"
                              f.TextBox_normalVelocity.Text = "1"
                              f.TextBox_maxAmountParticles.Text = "5"
                          End Sub)
        For Each timing As Match In Regex.Matches(IO.File.ReadAllText(IO.Path.Combine(folder, "run_kwt.inp")), "path='\$workingdir/([^']*)'")
            ' The timing line is the failure message, naming the missing file.
            Assert.True(IO.File.Exists(IO.Path.Combine(folder, timing.Groups(1).Value)), timing.Value)
        Next
    End Sub

    <Fact>
    Public Sub ManualGenerationPlacesEachClusterOnItsFlexible()
        Dim folder = Generate(Sub(f)
                                  f.CheckBox_outPutManualGen.Checked = True
                                  f.TextBox_maxAmountParticles.Text = "20"
                              End Sub)
        Dim text = IO.File.ReadAllText(IO.Path.Combine(folder, "run_mg.inp"))
        ' One addSphere line per sphere of the shared cluster, as offsets from its centre.
        Dim cluster = Regex.Matches(text, "^\*cluster, name='ptc_cluster', addSphere\(([^)]*)\)", RegexOptions.Multiline).Cast(Of Match).Select(Function(m) Vec(m.Groups(1).Value)).ToList()
        Dim placed = Regex.Matches(text, "^\*setGeneration, name='manualgeneration', addManual\(([^)]*)\), quaternion\(([^)]*)\)", RegexOptions.Multiline)
        ' GroupBy keeps first-appearance order, so flexibles(i) lines up with the i-th addManual
        ' line.
        Dim flexibles = Spheres(IO.Path.Combine(folder, "run.inp")).GroupBy(Function(s) s.BondingID).ToList()
        Assert.Equal(5, cluster.Count)
        Assert.Equal(20, placed.Count)

        ' Each cluster sphere, turned by its flexible's quaternion about its position, lies on a
        ' sphere of the same flexible in the keyword file.
        For i = 0 To placed.Count - 1
            ' Read in the order the Quaternion constructor takes them: X, Y, Z, then W.
            Dim q = Numbers(placed(i).Groups(2).Value)
            Dim centre = Vec(placed(i).Groups(1).Value)
            For Each sphere In cluster
                ' Vector3.Transform rotates the cluster offset, and adding the centre gives the
                ' sphere's place in the volume.
                Dim turned = centre + Vector3.Transform(sphere, New Quaternion(q(0), q(1), q(2), q(3)))
                Assert.Contains(flexibles(i), Function(s) Vector3.Distance(s.Position, turned) < 0.001)
            Next
        Next
    End Sub

    <Fact>
    Public Sub RotationAndPositionTurnAndShiftTheVolume()
        Dim folder = Generate(Sub(f)
                                  f.TextBox_vMainRotX.Text = "90"
                                  f.TextBox_vMainPosX.Text = "1"
                                  f.TextBox_vMainPosY.Text = "2"
                                  f.TextBox_vMainPosZ.Text = "3"
                                  f.TextBox_normalVelocity.Text = "2"
                                  f.TextBox_maxAmountParticles.Text = "30"
                              End Sub)
        Dim text = IO.File.ReadAllText(IO.Path.Combine(folder, "run.inp"))

        ' Turned 90° about X, the fall along -Z becomes +Y and the cylinder's axis runs along -Y
        ' from the position.
        For Each m As Match In Regex.Matches(text, "transVelocity\(([^)]*)\)")
            ' The fall (0, 0, −2) turned +90° about X: y' = 0·cos − (−2)·sin = 2 and z' = 0·sin +
            ' (−2)·cos = 0, giving (0, 2, 0).
            Assert.True(Vector3.Distance(New Vector3(0, 2, 0), Vec(m.Groups(1).Value)) < Tolerance, m.Value)
        Next
        For Each s In Spheres(IO.Path.Combine(folder, "run.inp"))
            ' Offsets are taken from the volume position (1, 2, 3).
            Dim p = s.Position - New Vector3(1, 2, 3)
            Assert.InRange(p.X * p.X + p.Z * p.Z, 0, (5 - R) ^ 2 + Tolerance)
            ' Distance down the axis from the position, within 0.1 to 9.9.
            Assert.InRange(-p.Y, R - Tolerance, 10 - R + Tolerance)
        Next
    End Sub

    <Fact>
    Public Sub FlexiblesNeverTouchAndTheRunStopsWhenNoneFits()
        Dim folder = Generate(Sub(f)
                                  f.RadioButton_box.Checked = True
                                  f.TextBox_limit1.Text = "3"
                                  f.TextBox_limit2.Text = "2"
                                  f.TextBox_limitHeight.Text = "2"
                                  f.TextBox_maxAmountParticles.Text = "1000"
                                  f.TextBox_maxCollisionCountParticle.Text = "5"
                                  f.TextBox_maxCollisionCountAngle.Text = "20"
                              End Sub)
        Dim text = IO.File.ReadAllText(IO.Path.Combine(folder, "run.inp"))
        Dim found = Spheres(IO.Path.Combine(folder, "run.inp"))
        For Each a In found
            For Each b In found
                ' Spheres of different flexibles must be at least 2R = 0.2 apart. Spheres of one
                ' flexible are exempt, since they overlap by design.
                If a.BondingID <> b.BondingID Then Assert.InRange(Vector3.Distance(a.Position, b.Position), 2 * R - Tolerance, 100)
            Next
        Next

        ' Far fewer than asked fit: the run ends on the sixth unplaceable flexible in a row, each
        ' given up after its 21st try; the header records these maxima and the widths as typed.
        Assert.InRange(found.Count \ 5, 2, 999)
        ' Line endings are CR LF because the file writer sets NewLine to vbCrLf.
        Assert.Contains("// Total amount of generated flexibles: " & found.Count \ 5 & vbCrLf, text)
        Assert.Contains("// Max. unplaceable flexibles in a row: 6" & vbCrLf, text)
        Assert.Contains("// Max. tries for spatial orientation:  21" & vbCrLf, text)
        ' The widths appear as typed, not halved, in the same "a;b" form Restore splits.
        Assert.Contains("// PG_volDimensions='3;2'", text)

        ' With more tries allowed than the 6 directions of level 0, a flexible is given up only
        ' after every direction, the one just before its random start included, has collided.
        text = IO.File.ReadAllText(IO.Path.Combine(Generate(Sub(f)
                                                                 ' Same window again: the small box, 1000 flexibles
                                                                 ' asked and 5 unplaceable in a row still apply. Only
                                                                 ' the level and the tries change.
                                                                 f.TextBox_icoLevel.Text = "0"
                                                                 f.TextBox_maxCollisionCountAngle.Text = "100"
                                                             End Sub), "run.inp"))
        ' With 100 tries allowed, the header shows 6, the number of level-0 directions.
        Assert.Contains("// Max. tries for spatial orientation:  6" & vbCrLf, text)
    End Sub

    <Fact>
    Public Sub NextStartShowsTheLastRunsSettings()
        ' Keys are control names. Controls.Find with True also searches nested containers, and (0)
        ' throws if no control has that name.
        Dim typed As New Dictionary(Of String, String) From {
            {"TextBox_limit1", "12.5"}, {"TextBox_limit2", "9"}, {"TextBox_limitHeight", "7"},
            {"TextBox_vMainPosX", "1"}, {"TextBox_vMainPosY", "-2"}, {"TextBox_vMainPosZ", "3.5"},
            {"TextBox_vMainRotX", "10"}, {"TextBox_vMainRotY", "20"}, {"TextBox_vMainRotZ", "30"},
            {"TextBox_normalVelocity", "3"}, {"TextBox_tInsertInterval", "0.25"}, {"TextBox_tFirstInsertTime", "0.5"},
            {"TextBox_startID", "7"}, {"TextBox_R", "0.2"}, {"TextBox_L", "1.5"}, {"TextBox_nrSpheresInParticle", "3"},
            {"TextBox_maxAmountParticles", "5"}, {"TextBox_maxCollisionCountParticle", "4"}, {"TextBox_icoLevel", "1"},
            {"TextBox_vCorRotX", "5"}, {"TextBox_vCorRotY", "6"}, {"TextBox_vCorRotZ", "7"},
            {"TextBox_startBondingID", "11"}, {"TextBox_maxCollisionCountAngle", "9"}, {"TextBox_SmallQuatAngles", "2"}}
        ' The click's run saves these choices and values in the registry, which this test then
        ' reads back.
        Generate(Sub(f)
                     f.RadioButton_box.Checked = True
                     f.CheckBox_outPutKeyword.Checked = False
                     f.CheckBox_outPutManualGen.Checked = True
                     For Each setting In typed
                         f.Controls.Find(setting.Key, True)(0).Text = setting.Value
                     Next
                 End Sub)

        ' The registry is left alone this time, so the new window's Load finds the saved values.
        Global.ParticleGenerator.My.Forms.Main = Nothing
        Dim restarted As Main = Global.ParticleGenerator.My.Forms.Main
        ' Show raises Load, which fills the boxes from the registry.
        restarted.Show()
        Assert.True(restarted.RadioButton_box.Checked)
        ' Opposite states for the two check boxes show that each is restored from its own value.
        Assert.False(restarted.CheckBox_outPutKeyword.Checked)
        Assert.True(restarted.CheckBox_outPutManualGen.Checked)
        For Each setting In typed
            ' The key is prefixed on both sides, so a failed comparison names the box.
            Assert.Equal(setting.Key & "=" & setting.Value, setting.Key & "=" & restarted.Controls.Find(setting.Key, True)(0).Text)
        Next
    End Sub
End Class
