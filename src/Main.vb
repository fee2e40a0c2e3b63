Public Class Main
    Private Const SettingsKey As String = "HKEY_CURRENT_USER\Software\Branedex\ParticleGenerator"

    ''' <summary>
    ''' Written into the header of each generated file.
    ''' </summary>
    Public ReadOnly versionname As String = "Version " & GetType(Main).Assembly.GetName().Version.ToString(3)
    Public ReadOnly builddate As String = IO.File.GetLastWriteTime(GetType(Main).Assembly.Location).ToString("yyyy-MM-dd")

    ''' <summary>
    ''' The number as text with a point as decimal separator, as ParticleGenerator.c2p writes it.
    ''' </summary>
    Public Function P(ByVal d As Decimal) As String
        P = Replace(d.ToString(), ",", ".")
    End Function

    ''' <summary>
    ''' Puts back what the last run saved in the registry (see ptcwrite). outputKWT holds the
    ''' manual-generation choice and outputMG the keyword choice. Nothing saved leaves the designer's
    ''' values.
    ''' </summary>
    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim manualGen As String = Saved("outputKWT")
        Dim keyword As String = Saved("outputMG")
        If manualGen IsNot Nothing Then CheckBox_outPutManualGen.Checked = (manualGen = "1")
        If keyword IsNot Nothing Then CheckBox_outPutKeyword.Checked = (keyword = "1")
        Select Case Saved("volGeometry")
            Case "box" : RadioButton_box.Checked = True
            Case "cylinder" : RadioButton_cylinder.Checked = True
        End Select
        Restore("volDimensions", TextBox_limit1, TextBox_limit2)
        Restore("volHeight", TextBox_limitHeight)
        Restore("volPosition", TextBox_vMainPosX, TextBox_vMainPosY, TextBox_vMainPosZ)
        Restore("volRotation", TextBox_vMainRotX, TextBox_vMainRotY, TextBox_vMainRotZ)
        Restore("velocity", TextBox_normalVelocity)
        Restore("insertInterval", TextBox_tInsertInterval)
        Restore("startPtcID", TextBox_startID)
        Restore("insertFirstTime", TextBox_tFirstInsertTime)
        Restore("flxRadius", TextBox_R)
        Restore("flxLength", TextBox_L)
        Restore("flxPtcs", TextBox_nrSpheresInParticle)
        Restore("flxCritTotalPtcs", TextBox_maxAmountParticles)
        Restore("flxCritUnplPtcs", TextBox_maxCollisionCountParticle)
        Restore("flxSpatialOrientLevel", TextBox_icoLevel)
        Restore("flxManPtcAlignemt", TextBox_vCorRotX, TextBox_vCorRotY, TextBox_vCorRotZ)
        Restore("flxStartBondingID", TextBox_startBondingID)
        Restore("additionalSettings", Nothing, TextBox_maxCollisionCountAngle, TextBox_SmallQuatAngles)
    End Sub

    Private Function Saved(ByVal name As String) As String
        Saved = My.Computer.Registry.GetValue(SettingsKey, name, Nothing)
    End Function

    ''' <summary>
    ''' Splits a saved "a;b;c" value over the boxes in order; a box given as Nothing skips its part.
    ''' </summary>
    Private Sub Restore(ByVal name As String, ByVal ParamArray boxes() As TextBox)
        Dim value As String = Saved(name)
        If value Is Nothing Then Exit Sub
        Dim parts() As String = value.Split(";"c)
        For i = 0 To Math.Min(UBound(boxes), UBound(parts))
            If boxes(i) IsNot Nothing Then boxes(i).Text = parts(i)
        Next
    End Sub

    ''' <summary>
    ''' One ParticleGenerator serves one run, since Fill halves limit1 and limit2 in place. Numbers
    ''' are read with a point as decimal separator; angles are typed in degrees.
    ''' </summary>
    Private Sub Button_Generate_Click(sender As Object, e As EventArgs) Handles Button_Generate.Click
        Dim generator As New ParticleGenerator
        With generator
            .boundaryType = If(RadioButton_box.Checked, 1, 0)
            .limit1 = Val(TextBox_limit1.Text)
            .limit2 = Val(TextBox_limit2.Text)
            .limitHeight = Val(TextBox_limitHeight.Text)
            .vMainPositionCorrection = New Numerics.Vector3(Val(TextBox_vMainPosX.Text), Val(TextBox_vMainPosY.Text), Val(TextBox_vMainPosZ.Text))
            .vMainRotationCorrection = New Numerics.Vector3(Radians(TextBox_vMainRotX), Radians(TextBox_vMainRotY), Radians(TextBox_vMainRotZ))
            .normalVelocity = Val(TextBox_normalVelocity.Text)
            .tInsertInterval = Val(TextBox_tInsertInterval.Text)
            .tFirstInsertTime = Val(TextBox_tFirstInsertTime.Text)
            .startID = Val(TextBox_startID.Text)
            .R = Val(TextBox_R.Text)
            .L = Val(TextBox_L.Text)
            .nrSpheresInParticle = Val(TextBox_nrSpheresInParticle.Text)
            .maxAmountParticles = Val(TextBox_maxAmountParticles.Text)
            .maxCollisionCountParticle = Val(TextBox_maxCollisionCountParticle.Text)
            .icoLevel = Val(TextBox_icoLevel.Text)
            .vRotationCorrection = New Numerics.Vector3(Radians(TextBox_vCorRotX), Radians(TextBox_vCorRotY), Radians(TextBox_vCorRotZ))
            .startBondingID = Val(TextBox_startBondingID.Text)
            .maxCollisionCountAngle = Val(TextBox_maxCollisionCountAngle.Text)
            .kleineWinkel = Radians(TextBox_SmallQuatAngles)
            .folderPath = TextBox_folderPath.Text
            .fileName = TextBox_fileName.Text
            .outPutKeyword = CheckBox_outPutKeyword.Checked
            .outPutManualGen = CheckBox_outPutManualGen.Checked
            .StartGeneration()
        End With
    End Sub

    Private Function Radians(ByVal box As TextBox) As Double
        Radians = Val(box.Text) * Math.PI / 180
    End Function
End Class
