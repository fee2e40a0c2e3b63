Public Class Main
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
