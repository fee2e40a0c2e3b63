<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox_Volume = New System.Windows.Forms.GroupBox()
        Me.RadioButton_cylinder = New System.Windows.Forms.RadioButton()
        Me.RadioButton_box = New System.Windows.Forms.RadioButton()
        Me.Label_limits = New System.Windows.Forms.Label()
        Me.TextBox_limit1 = New System.Windows.Forms.TextBox()
        Me.TextBox_limit2 = New System.Windows.Forms.TextBox()
        Me.Label_limitHeight = New System.Windows.Forms.Label()
        Me.TextBox_limitHeight = New System.Windows.Forms.TextBox()
        Me.Label_vMainPos = New System.Windows.Forms.Label()
        Me.TextBox_vMainPosX = New System.Windows.Forms.TextBox()
        Me.TextBox_vMainPosY = New System.Windows.Forms.TextBox()
        Me.TextBox_vMainPosZ = New System.Windows.Forms.TextBox()
        Me.Label_vMainRot = New System.Windows.Forms.Label()
        Me.TextBox_vMainRotX = New System.Windows.Forms.TextBox()
        Me.TextBox_vMainRotY = New System.Windows.Forms.TextBox()
        Me.TextBox_vMainRotZ = New System.Windows.Forms.TextBox()
        Me.GroupBox_Insertion = New System.Windows.Forms.GroupBox()
        Me.Label_normalVelocity = New System.Windows.Forms.Label()
        Me.TextBox_normalVelocity = New System.Windows.Forms.TextBox()
        Me.Label_tInsertInterval = New System.Windows.Forms.Label()
        Me.TextBox_tInsertInterval = New System.Windows.Forms.TextBox()
        Me.Label_tFirstInsertTime = New System.Windows.Forms.Label()
        Me.TextBox_tFirstInsertTime = New System.Windows.Forms.TextBox()
        Me.Label_startID = New System.Windows.Forms.Label()
        Me.TextBox_startID = New System.Windows.Forms.TextBox()
        Me.GroupBox_Flexibles = New System.Windows.Forms.GroupBox()
        Me.Label_R = New System.Windows.Forms.Label()
        Me.TextBox_R = New System.Windows.Forms.TextBox()
        Me.Label_L = New System.Windows.Forms.Label()
        Me.TextBox_L = New System.Windows.Forms.TextBox()
        Me.Label_nrSpheresInParticle = New System.Windows.Forms.Label()
        Me.TextBox_nrSpheresInParticle = New System.Windows.Forms.TextBox()
        Me.Label_maxAmountParticles = New System.Windows.Forms.Label()
        Me.TextBox_maxAmountParticles = New System.Windows.Forms.TextBox()
        Me.Label_maxCollisionCountParticle = New System.Windows.Forms.Label()
        Me.TextBox_maxCollisionCountParticle = New System.Windows.Forms.TextBox()
        Me.Label_icoLevel = New System.Windows.Forms.Label()
        Me.TextBox_icoLevel = New System.Windows.Forms.TextBox()
        Me.Label_vCorRot = New System.Windows.Forms.Label()
        Me.TextBox_vCorRotX = New System.Windows.Forms.TextBox()
        Me.TextBox_vCorRotY = New System.Windows.Forms.TextBox()
        Me.TextBox_vCorRotZ = New System.Windows.Forms.TextBox()
        Me.Label_startBondingID = New System.Windows.Forms.Label()
        Me.TextBox_startBondingID = New System.Windows.Forms.TextBox()
        Me.GroupBox_Additional = New System.Windows.Forms.GroupBox()
        Me.Label_maxCollisionCountAngle = New System.Windows.Forms.Label()
        Me.TextBox_maxCollisionCountAngle = New System.Windows.Forms.TextBox()
        Me.Label_SmallQuatAngles = New System.Windows.Forms.Label()
        Me.TextBox_SmallQuatAngles = New System.Windows.Forms.TextBox()
        Me.GroupBox_Output = New System.Windows.Forms.GroupBox()
        Me.CheckBox_outPutKeyword = New System.Windows.Forms.CheckBox()
        Me.CheckBox_outPutManualGen = New System.Windows.Forms.CheckBox()
        Me.Label_folderPath = New System.Windows.Forms.Label()
        Me.TextBox_folderPath = New System.Windows.Forms.TextBox()
        Me.Label_fileName = New System.Windows.Forms.Label()
        Me.TextBox_fileName = New System.Windows.Forms.TextBox()
        Me.Button_Generate = New System.Windows.Forms.Button()
        Me.GroupBox_Volume.SuspendLayout()
        Me.GroupBox_Insertion.SuspendLayout()
        Me.GroupBox_Flexibles.SuspendLayout()
        Me.GroupBox_Additional.SuspendLayout()
        Me.GroupBox_Output.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_Volume
        '
        Me.GroupBox_Volume.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox_Volume.Name = "GroupBox_Volume"
        Me.GroupBox_Volume.Size = New System.Drawing.Size(375, 155)
        Me.GroupBox_Volume.TabIndex = 0
        Me.GroupBox_Volume.TabStop = False
        Me.GroupBox_Volume.Text = "Volume"
        Me.GroupBox_Volume.Controls.Add(Me.RadioButton_cylinder)
        Me.GroupBox_Volume.Controls.Add(Me.RadioButton_box)
        Me.GroupBox_Volume.Controls.Add(Me.Label_limits)
        Me.GroupBox_Volume.Controls.Add(Me.TextBox_limit1)
        Me.GroupBox_Volume.Controls.Add(Me.TextBox_limit2)
        Me.GroupBox_Volume.Controls.Add(Me.Label_limitHeight)
        Me.GroupBox_Volume.Controls.Add(Me.TextBox_limitHeight)
        Me.GroupBox_Volume.Controls.Add(Me.Label_vMainPos)
        Me.GroupBox_Volume.Controls.Add(Me.TextBox_vMainPosX)
        Me.GroupBox_Volume.Controls.Add(Me.TextBox_vMainPosY)
        Me.GroupBox_Volume.Controls.Add(Me.TextBox_vMainPosZ)
        Me.GroupBox_Volume.Controls.Add(Me.Label_vMainRot)
        Me.GroupBox_Volume.Controls.Add(Me.TextBox_vMainRotX)
        Me.GroupBox_Volume.Controls.Add(Me.TextBox_vMainRotY)
        Me.GroupBox_Volume.Controls.Add(Me.TextBox_vMainRotZ)
        '
        'RadioButton_cylinder
        '
        Me.RadioButton_cylinder.AutoSize = True
        Me.RadioButton_cylinder.Checked = True
        Me.RadioButton_cylinder.Location = New System.Drawing.Point(6, 18)
        Me.RadioButton_cylinder.Name = "RadioButton_cylinder"
        Me.RadioButton_cylinder.TabIndex = 1
        Me.RadioButton_cylinder.Text = "Cylinder"
        '
        'RadioButton_box
        '
        Me.RadioButton_box.AutoSize = True
        Me.RadioButton_box.Location = New System.Drawing.Point(156, 18)
        Me.RadioButton_box.Name = "RadioButton_box"
        Me.RadioButton_box.TabIndex = 2
        Me.RadioButton_box.Text = "Box"
        '
        'Label_limits
        '
        Me.Label_limits.AutoSize = True
        Me.Label_limits.Location = New System.Drawing.Point(6, 45)
        Me.Label_limits.Name = "Label_limits"
        Me.Label_limits.TabIndex = 3
        Me.Label_limits.Text = "Widths X; Y (cylinder: diameter Y)"
        '
        'TextBox_limit1
        '
        Me.TextBox_limit1.Location = New System.Drawing.Point(190, 42)
        Me.TextBox_limit1.Name = "TextBox_limit1"
        Me.TextBox_limit1.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_limit1.TabIndex = 4
        Me.TextBox_limit1.Text = "10"
        '
        'TextBox_limit2
        '
        Me.TextBox_limit2.Location = New System.Drawing.Point(250, 42)
        Me.TextBox_limit2.Name = "TextBox_limit2"
        Me.TextBox_limit2.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_limit2.TabIndex = 5
        Me.TextBox_limit2.Text = "10"
        '
        'Label_limitHeight
        '
        Me.Label_limitHeight.AutoSize = True
        Me.Label_limitHeight.Location = New System.Drawing.Point(6, 71)
        Me.Label_limitHeight.Name = "Label_limitHeight"
        Me.Label_limitHeight.TabIndex = 6
        Me.Label_limitHeight.Text = "Height"
        '
        'TextBox_limitHeight
        '
        Me.TextBox_limitHeight.Location = New System.Drawing.Point(190, 68)
        Me.TextBox_limitHeight.Name = "TextBox_limitHeight"
        Me.TextBox_limitHeight.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_limitHeight.TabIndex = 7
        Me.TextBox_limitHeight.Text = "10"
        '
        'Label_vMainPos
        '
        Me.Label_vMainPos.AutoSize = True
        Me.Label_vMainPos.Location = New System.Drawing.Point(6, 97)
        Me.Label_vMainPos.Name = "Label_vMainPos"
        Me.Label_vMainPos.TabIndex = 8
        Me.Label_vMainPos.Text = "Position X; Y; Z"
        '
        'TextBox_vMainPosX
        '
        Me.TextBox_vMainPosX.Location = New System.Drawing.Point(190, 94)
        Me.TextBox_vMainPosX.Name = "TextBox_vMainPosX"
        Me.TextBox_vMainPosX.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_vMainPosX.TabIndex = 9
        Me.TextBox_vMainPosX.Text = "0"
        '
        'TextBox_vMainPosY
        '
        Me.TextBox_vMainPosY.Location = New System.Drawing.Point(250, 94)
        Me.TextBox_vMainPosY.Name = "TextBox_vMainPosY"
        Me.TextBox_vMainPosY.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_vMainPosY.TabIndex = 10
        Me.TextBox_vMainPosY.Text = "0"
        '
        'TextBox_vMainPosZ
        '
        Me.TextBox_vMainPosZ.Location = New System.Drawing.Point(310, 94)
        Me.TextBox_vMainPosZ.Name = "TextBox_vMainPosZ"
        Me.TextBox_vMainPosZ.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_vMainPosZ.TabIndex = 11
        Me.TextBox_vMainPosZ.Text = "0"
        '
        'Label_vMainRot
        '
        Me.Label_vMainRot.AutoSize = True
        Me.Label_vMainRot.Location = New System.Drawing.Point(6, 123)
        Me.Label_vMainRot.Name = "Label_vMainRot"
        Me.Label_vMainRot.TabIndex = 12
        Me.Label_vMainRot.Text = "Rotation X; Y; Z (degrees)"
        '
        'TextBox_vMainRotX
        '
        Me.TextBox_vMainRotX.Location = New System.Drawing.Point(190, 120)
        Me.TextBox_vMainRotX.Name = "TextBox_vMainRotX"
        Me.TextBox_vMainRotX.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_vMainRotX.TabIndex = 13
        Me.TextBox_vMainRotX.Text = "0"
        '
        'TextBox_vMainRotY
        '
        Me.TextBox_vMainRotY.Location = New System.Drawing.Point(250, 120)
        Me.TextBox_vMainRotY.Name = "TextBox_vMainRotY"
        Me.TextBox_vMainRotY.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_vMainRotY.TabIndex = 14
        Me.TextBox_vMainRotY.Text = "0"
        '
        'TextBox_vMainRotZ
        '
        Me.TextBox_vMainRotZ.Location = New System.Drawing.Point(310, 120)
        Me.TextBox_vMainRotZ.Name = "TextBox_vMainRotZ"
        Me.TextBox_vMainRotZ.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_vMainRotZ.TabIndex = 15
        Me.TextBox_vMainRotZ.Text = "0"
        '
        'GroupBox_Insertion
        '
        Me.GroupBox_Insertion.Location = New System.Drawing.Point(12, 173)
        Me.GroupBox_Insertion.Name = "GroupBox_Insertion"
        Me.GroupBox_Insertion.Size = New System.Drawing.Size(375, 125)
        Me.GroupBox_Insertion.TabIndex = 16
        Me.GroupBox_Insertion.TabStop = False
        Me.GroupBox_Insertion.Text = "Insertion"
        Me.GroupBox_Insertion.Controls.Add(Me.Label_normalVelocity)
        Me.GroupBox_Insertion.Controls.Add(Me.TextBox_normalVelocity)
        Me.GroupBox_Insertion.Controls.Add(Me.Label_tInsertInterval)
        Me.GroupBox_Insertion.Controls.Add(Me.TextBox_tInsertInterval)
        Me.GroupBox_Insertion.Controls.Add(Me.Label_tFirstInsertTime)
        Me.GroupBox_Insertion.Controls.Add(Me.TextBox_tFirstInsertTime)
        Me.GroupBox_Insertion.Controls.Add(Me.Label_startID)
        Me.GroupBox_Insertion.Controls.Add(Me.TextBox_startID)
        '
        'Label_normalVelocity
        '
        Me.Label_normalVelocity.AutoSize = True
        Me.Label_normalVelocity.Location = New System.Drawing.Point(6, 19)
        Me.Label_normalVelocity.Name = "Label_normalVelocity"
        Me.Label_normalVelocity.TabIndex = 17
        Me.Label_normalVelocity.Text = "Velocity"
        '
        'TextBox_normalVelocity
        '
        Me.TextBox_normalVelocity.Location = New System.Drawing.Point(190, 16)
        Me.TextBox_normalVelocity.Name = "TextBox_normalVelocity"
        Me.TextBox_normalVelocity.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_normalVelocity.TabIndex = 18
        Me.TextBox_normalVelocity.Text = "1"
        '
        'Label_tInsertInterval
        '
        Me.Label_tInsertInterval.AutoSize = True
        Me.Label_tInsertInterval.Location = New System.Drawing.Point(6, 45)
        Me.Label_tInsertInterval.Name = "Label_tInsertInterval"
        Me.Label_tInsertInterval.TabIndex = 19
        Me.Label_tInsertInterval.Text = "Insert interval (0: all at once)"
        '
        'TextBox_tInsertInterval
        '
        Me.TextBox_tInsertInterval.Location = New System.Drawing.Point(190, 42)
        Me.TextBox_tInsertInterval.Name = "TextBox_tInsertInterval"
        Me.TextBox_tInsertInterval.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_tInsertInterval.TabIndex = 20
        Me.TextBox_tInsertInterval.Text = "0"
        '
        'Label_tFirstInsertTime
        '
        Me.Label_tFirstInsertTime.AutoSize = True
        Me.Label_tFirstInsertTime.Location = New System.Drawing.Point(6, 71)
        Me.Label_tFirstInsertTime.Name = "Label_tFirstInsertTime"
        Me.Label_tFirstInsertTime.TabIndex = 21
        Me.Label_tFirstInsertTime.Text = "First insert time"
        '
        'TextBox_tFirstInsertTime
        '
        Me.TextBox_tFirstInsertTime.Location = New System.Drawing.Point(190, 68)
        Me.TextBox_tFirstInsertTime.Name = "TextBox_tFirstInsertTime"
        Me.TextBox_tFirstInsertTime.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_tFirstInsertTime.TabIndex = 22
        Me.TextBox_tFirstInsertTime.Text = "0"
        '
        'Label_startID
        '
        Me.Label_startID.AutoSize = True
        Me.Label_startID.Location = New System.Drawing.Point(6, 97)
        Me.Label_startID.Name = "Label_startID"
        Me.Label_startID.TabIndex = 23
        Me.Label_startID.Text = "Start particle ID"
        '
        'TextBox_startID
        '
        Me.TextBox_startID.Location = New System.Drawing.Point(190, 94)
        Me.TextBox_startID.Name = "TextBox_startID"
        Me.TextBox_startID.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_startID.TabIndex = 24
        Me.TextBox_startID.Text = "1"
        '
        'GroupBox_Flexibles
        '
        Me.GroupBox_Flexibles.Location = New System.Drawing.Point(393, 12)
        Me.GroupBox_Flexibles.Name = "GroupBox_Flexibles"
        Me.GroupBox_Flexibles.Size = New System.Drawing.Size(375, 230)
        Me.GroupBox_Flexibles.TabIndex = 25
        Me.GroupBox_Flexibles.TabStop = False
        Me.GroupBox_Flexibles.Text = "Flexibles"
        Me.GroupBox_Flexibles.Controls.Add(Me.Label_R)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_R)
        Me.GroupBox_Flexibles.Controls.Add(Me.Label_L)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_L)
        Me.GroupBox_Flexibles.Controls.Add(Me.Label_nrSpheresInParticle)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_nrSpheresInParticle)
        Me.GroupBox_Flexibles.Controls.Add(Me.Label_maxAmountParticles)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_maxAmountParticles)
        Me.GroupBox_Flexibles.Controls.Add(Me.Label_maxCollisionCountParticle)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_maxCollisionCountParticle)
        Me.GroupBox_Flexibles.Controls.Add(Me.Label_icoLevel)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_icoLevel)
        Me.GroupBox_Flexibles.Controls.Add(Me.Label_vCorRot)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_vCorRotX)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_vCorRotY)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_vCorRotZ)
        Me.GroupBox_Flexibles.Controls.Add(Me.Label_startBondingID)
        Me.GroupBox_Flexibles.Controls.Add(Me.TextBox_startBondingID)
        '
        'Label_R
        '
        Me.Label_R.AutoSize = True
        Me.Label_R.Location = New System.Drawing.Point(6, 19)
        Me.Label_R.Name = "Label_R"
        Me.Label_R.TabIndex = 26
        Me.Label_R.Text = "Radius"
        '
        'TextBox_R
        '
        Me.TextBox_R.Location = New System.Drawing.Point(190, 16)
        Me.TextBox_R.Name = "TextBox_R"
        Me.TextBox_R.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_R.TabIndex = 27
        Me.TextBox_R.Text = "0.1"
        '
        'Label_L
        '
        Me.Label_L.AutoSize = True
        Me.Label_L.Location = New System.Drawing.Point(6, 45)
        Me.Label_L.Name = "Label_L"
        Me.Label_L.TabIndex = 28
        Me.Label_L.Text = "Length"
        '
        'TextBox_L
        '
        Me.TextBox_L.Location = New System.Drawing.Point(190, 42)
        Me.TextBox_L.Name = "TextBox_L"
        Me.TextBox_L.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_L.TabIndex = 29
        Me.TextBox_L.Text = "1"
        '
        'Label_nrSpheresInParticle
        '
        Me.Label_nrSpheresInParticle.AutoSize = True
        Me.Label_nrSpheresInParticle.Location = New System.Drawing.Point(6, 71)
        Me.Label_nrSpheresInParticle.Name = "Label_nrSpheresInParticle"
        Me.Label_nrSpheresInParticle.TabIndex = 30
        Me.Label_nrSpheresInParticle.Text = "Spheres per flexible minus one"
        '
        'TextBox_nrSpheresInParticle
        '
        Me.TextBox_nrSpheresInParticle.Location = New System.Drawing.Point(190, 68)
        Me.TextBox_nrSpheresInParticle.Name = "TextBox_nrSpheresInParticle"
        Me.TextBox_nrSpheresInParticle.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_nrSpheresInParticle.TabIndex = 31
        Me.TextBox_nrSpheresInParticle.Text = "4"
        '
        'Label_maxAmountParticles
        '
        Me.Label_maxAmountParticles.AutoSize = True
        Me.Label_maxAmountParticles.Location = New System.Drawing.Point(6, 97)
        Me.Label_maxAmountParticles.Name = "Label_maxAmountParticles"
        Me.Label_maxAmountParticles.TabIndex = 32
        Me.Label_maxAmountParticles.Text = "Total flexibles"
        '
        'TextBox_maxAmountParticles
        '
        Me.TextBox_maxAmountParticles.Location = New System.Drawing.Point(190, 94)
        Me.TextBox_maxAmountParticles.Name = "TextBox_maxAmountParticles"
        Me.TextBox_maxAmountParticles.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_maxAmountParticles.TabIndex = 33
        Me.TextBox_maxAmountParticles.Text = "100"
        '
        'Label_maxCollisionCountParticle
        '
        Me.Label_maxCollisionCountParticle.AutoSize = True
        Me.Label_maxCollisionCountParticle.Location = New System.Drawing.Point(6, 123)
        Me.Label_maxCollisionCountParticle.Name = "Label_maxCollisionCountParticle"
        Me.Label_maxCollisionCountParticle.TabIndex = 34
        Me.Label_maxCollisionCountParticle.Text = "Unplaceable flexibles in a row"
        '
        'TextBox_maxCollisionCountParticle
        '
        Me.TextBox_maxCollisionCountParticle.Location = New System.Drawing.Point(190, 120)
        Me.TextBox_maxCollisionCountParticle.Name = "TextBox_maxCollisionCountParticle"
        Me.TextBox_maxCollisionCountParticle.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_maxCollisionCountParticle.TabIndex = 35
        Me.TextBox_maxCollisionCountParticle.Text = "100"
        '
        'Label_icoLevel
        '
        Me.Label_icoLevel.AutoSize = True
        Me.Label_icoLevel.Location = New System.Drawing.Point(6, 149)
        Me.Label_icoLevel.Name = "Label_icoLevel"
        Me.Label_icoLevel.TabIndex = 36
        Me.Label_icoLevel.Text = "Orientation level"
        '
        'TextBox_icoLevel
        '
        Me.TextBox_icoLevel.Location = New System.Drawing.Point(190, 146)
        Me.TextBox_icoLevel.Name = "TextBox_icoLevel"
        Me.TextBox_icoLevel.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_icoLevel.TabIndex = 37
        Me.TextBox_icoLevel.Text = "2"
        '
        'Label_vCorRot
        '
        Me.Label_vCorRot.AutoSize = True
        Me.Label_vCorRot.Location = New System.Drawing.Point(6, 175)
        Me.Label_vCorRot.Name = "Label_vCorRot"
        Me.Label_vCorRot.TabIndex = 38
        Me.Label_vCorRot.Text = "Alignment X; Y; Z (degrees)"
        '
        'TextBox_vCorRotX
        '
        Me.TextBox_vCorRotX.Location = New System.Drawing.Point(190, 172)
        Me.TextBox_vCorRotX.Name = "TextBox_vCorRotX"
        Me.TextBox_vCorRotX.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_vCorRotX.TabIndex = 39
        Me.TextBox_vCorRotX.Text = "0"
        '
        'TextBox_vCorRotY
        '
        Me.TextBox_vCorRotY.Location = New System.Drawing.Point(250, 172)
        Me.TextBox_vCorRotY.Name = "TextBox_vCorRotY"
        Me.TextBox_vCorRotY.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_vCorRotY.TabIndex = 40
        Me.TextBox_vCorRotY.Text = "0"
        '
        'TextBox_vCorRotZ
        '
        Me.TextBox_vCorRotZ.Location = New System.Drawing.Point(310, 172)
        Me.TextBox_vCorRotZ.Name = "TextBox_vCorRotZ"
        Me.TextBox_vCorRotZ.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_vCorRotZ.TabIndex = 41
        Me.TextBox_vCorRotZ.Text = "0"
        '
        'Label_startBondingID
        '
        Me.Label_startBondingID.AutoSize = True
        Me.Label_startBondingID.Location = New System.Drawing.Point(6, 201)
        Me.Label_startBondingID.Name = "Label_startBondingID"
        Me.Label_startBondingID.TabIndex = 42
        Me.Label_startBondingID.Text = "Start bonding ID"
        '
        'TextBox_startBondingID
        '
        Me.TextBox_startBondingID.Location = New System.Drawing.Point(190, 198)
        Me.TextBox_startBondingID.Name = "TextBox_startBondingID"
        Me.TextBox_startBondingID.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_startBondingID.TabIndex = 43
        Me.TextBox_startBondingID.Text = "1"
        '
        'GroupBox_Additional
        '
        Me.GroupBox_Additional.Location = New System.Drawing.Point(393, 248)
        Me.GroupBox_Additional.Name = "GroupBox_Additional"
        Me.GroupBox_Additional.Size = New System.Drawing.Size(375, 75)
        Me.GroupBox_Additional.TabIndex = 44
        Me.GroupBox_Additional.TabStop = False
        Me.GroupBox_Additional.Text = "Additional settings"
        Me.GroupBox_Additional.Controls.Add(Me.Label_maxCollisionCountAngle)
        Me.GroupBox_Additional.Controls.Add(Me.TextBox_maxCollisionCountAngle)
        Me.GroupBox_Additional.Controls.Add(Me.Label_SmallQuatAngles)
        Me.GroupBox_Additional.Controls.Add(Me.TextBox_SmallQuatAngles)
        '
        'Label_maxCollisionCountAngle
        '
        Me.Label_maxCollisionCountAngle.AutoSize = True
        Me.Label_maxCollisionCountAngle.Location = New System.Drawing.Point(6, 19)
        Me.Label_maxCollisionCountAngle.Name = "Label_maxCollisionCountAngle"
        Me.Label_maxCollisionCountAngle.TabIndex = 45
        Me.Label_maxCollisionCountAngle.Text = "Tries for orientation"
        '
        'TextBox_maxCollisionCountAngle
        '
        Me.TextBox_maxCollisionCountAngle.Location = New System.Drawing.Point(190, 16)
        Me.TextBox_maxCollisionCountAngle.Name = "TextBox_maxCollisionCountAngle"
        Me.TextBox_maxCollisionCountAngle.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_maxCollisionCountAngle.TabIndex = 46
        Me.TextBox_maxCollisionCountAngle.Text = "20"
        '
        'Label_SmallQuatAngles
        '
        Me.Label_SmallQuatAngles.AutoSize = True
        Me.Label_SmallQuatAngles.Location = New System.Drawing.Point(6, 45)
        Me.Label_SmallQuatAngles.Name = "Label_SmallQuatAngles"
        Me.Label_SmallQuatAngles.TabIndex = 47
        Me.Label_SmallQuatAngles.Text = "Small angle (degrees)"
        '
        'TextBox_SmallQuatAngles
        '
        Me.TextBox_SmallQuatAngles.Location = New System.Drawing.Point(190, 42)
        Me.TextBox_SmallQuatAngles.Name = "TextBox_SmallQuatAngles"
        Me.TextBox_SmallQuatAngles.Size = New System.Drawing.Size(55, 20)
        Me.TextBox_SmallQuatAngles.TabIndex = 48
        Me.TextBox_SmallQuatAngles.Text = "1"
        '
        'GroupBox_Output
        '
        Me.GroupBox_Output.Location = New System.Drawing.Point(12, 329)
        Me.GroupBox_Output.Name = "GroupBox_Output"
        Me.GroupBox_Output.Size = New System.Drawing.Size(756, 100)
        Me.GroupBox_Output.TabIndex = 49
        Me.GroupBox_Output.TabStop = False
        Me.GroupBox_Output.Text = "Output"
        Me.GroupBox_Output.Controls.Add(Me.CheckBox_outPutKeyword)
        Me.GroupBox_Output.Controls.Add(Me.CheckBox_outPutManualGen)
        Me.GroupBox_Output.Controls.Add(Me.Label_folderPath)
        Me.GroupBox_Output.Controls.Add(Me.TextBox_folderPath)
        Me.GroupBox_Output.Controls.Add(Me.Label_fileName)
        Me.GroupBox_Output.Controls.Add(Me.TextBox_fileName)
        Me.GroupBox_Output.Controls.Add(Me.Button_Generate)
        '
        'CheckBox_outPutKeyword
        '
        Me.CheckBox_outPutKeyword.AutoSize = True
        Me.CheckBox_outPutKeyword.Checked = True
        Me.CheckBox_outPutKeyword.Location = New System.Drawing.Point(6, 18)
        Me.CheckBox_outPutKeyword.Name = "CheckBox_outPutKeyword"
        Me.CheckBox_outPutKeyword.TabIndex = 50
        Me.CheckBox_outPutKeyword.Text = "Keyword file(s)"
        '
        'CheckBox_outPutManualGen
        '
        Me.CheckBox_outPutManualGen.AutoSize = True
        Me.CheckBox_outPutManualGen.Location = New System.Drawing.Point(156, 18)
        Me.CheckBox_outPutManualGen.Name = "CheckBox_outPutManualGen"
        Me.CheckBox_outPutManualGen.TabIndex = 51
        Me.CheckBox_outPutManualGen.Text = "Manual generation"
        '
        'Label_folderPath
        '
        Me.Label_folderPath.AutoSize = True
        Me.Label_folderPath.Location = New System.Drawing.Point(6, 45)
        Me.Label_folderPath.Name = "Label_folderPath"
        Me.Label_folderPath.TabIndex = 52
        Me.Label_folderPath.Text = "Folder"
        '
        'TextBox_folderPath
        '
        Me.TextBox_folderPath.Location = New System.Drawing.Point(60, 42)
        Me.TextBox_folderPath.Name = "TextBox_folderPath"
        Me.TextBox_folderPath.Size = New System.Drawing.Size(450, 20)
        Me.TextBox_folderPath.TabIndex = 53
        Me.TextBox_folderPath.Text = "."
        '
        'Label_fileName
        '
        Me.Label_fileName.AutoSize = True
        Me.Label_fileName.Location = New System.Drawing.Point(6, 71)
        Me.Label_fileName.Name = "Label_fileName"
        Me.Label_fileName.TabIndex = 54
        Me.Label_fileName.Text = "File name"
        '
        'TextBox_fileName
        '
        Me.TextBox_fileName.Location = New System.Drawing.Point(60, 68)
        Me.TextBox_fileName.Name = "TextBox_fileName"
        Me.TextBox_fileName.Size = New System.Drawing.Size(200, 20)
        Me.TextBox_fileName.TabIndex = 55
        Me.TextBox_fileName.Text = "flexibles"
        '
        'Button_Generate
        '
        Me.Button_Generate.Location = New System.Drawing.Point(650, 66)
        Me.Button_Generate.Name = "Button_Generate"
        Me.Button_Generate.Size = New System.Drawing.Size(100, 25)
        Me.Button_Generate.TabIndex = 56
        Me.Button_Generate.Text = "Generate"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(780, 441)
        Me.Controls.Add(Me.GroupBox_Volume)
        Me.Controls.Add(Me.GroupBox_Insertion)
        Me.Controls.Add(Me.GroupBox_Flexibles)
        Me.Controls.Add(Me.GroupBox_Additional)
        Me.Controls.Add(Me.GroupBox_Output)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.Text = "ParticleGenerator"
        Me.GroupBox_Volume.ResumeLayout(False)
        Me.GroupBox_Volume.PerformLayout()
        Me.GroupBox_Insertion.ResumeLayout(False)
        Me.GroupBox_Insertion.PerformLayout()
        Me.GroupBox_Flexibles.ResumeLayout(False)
        Me.GroupBox_Flexibles.PerformLayout()
        Me.GroupBox_Additional.ResumeLayout(False)
        Me.GroupBox_Additional.PerformLayout()
        Me.GroupBox_Output.ResumeLayout(False)
        Me.GroupBox_Output.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox_Volume As GroupBox
    Friend WithEvents RadioButton_cylinder As RadioButton
    Friend WithEvents RadioButton_box As RadioButton
    Friend WithEvents Label_limits As Label
    Friend WithEvents TextBox_limit1 As TextBox
    Friend WithEvents TextBox_limit2 As TextBox
    Friend WithEvents Label_limitHeight As Label
    Friend WithEvents TextBox_limitHeight As TextBox
    Friend WithEvents Label_vMainPos As Label
    Friend WithEvents TextBox_vMainPosX As TextBox
    Friend WithEvents TextBox_vMainPosY As TextBox
    Friend WithEvents TextBox_vMainPosZ As TextBox
    Friend WithEvents Label_vMainRot As Label
    Friend WithEvents TextBox_vMainRotX As TextBox
    Friend WithEvents TextBox_vMainRotY As TextBox
    Friend WithEvents TextBox_vMainRotZ As TextBox
    Friend WithEvents GroupBox_Insertion As GroupBox
    Friend WithEvents Label_normalVelocity As Label
    Friend WithEvents TextBox_normalVelocity As TextBox
    Friend WithEvents Label_tInsertInterval As Label
    Friend WithEvents TextBox_tInsertInterval As TextBox
    Friend WithEvents Label_tFirstInsertTime As Label
    Friend WithEvents TextBox_tFirstInsertTime As TextBox
    Friend WithEvents Label_startID As Label
    Friend WithEvents TextBox_startID As TextBox
    Friend WithEvents GroupBox_Flexibles As GroupBox
    Friend WithEvents Label_R As Label
    Friend WithEvents TextBox_R As TextBox
    Friend WithEvents Label_L As Label
    Friend WithEvents TextBox_L As TextBox
    Friend WithEvents Label_nrSpheresInParticle As Label
    Friend WithEvents TextBox_nrSpheresInParticle As TextBox
    Friend WithEvents Label_maxAmountParticles As Label
    Friend WithEvents TextBox_maxAmountParticles As TextBox
    Friend WithEvents Label_maxCollisionCountParticle As Label
    Friend WithEvents TextBox_maxCollisionCountParticle As TextBox
    Friend WithEvents Label_icoLevel As Label
    Friend WithEvents TextBox_icoLevel As TextBox
    Friend WithEvents Label_vCorRot As Label
    Friend WithEvents TextBox_vCorRotX As TextBox
    Friend WithEvents TextBox_vCorRotY As TextBox
    Friend WithEvents TextBox_vCorRotZ As TextBox
    Friend WithEvents Label_startBondingID As Label
    Friend WithEvents TextBox_startBondingID As TextBox
    Friend WithEvents GroupBox_Additional As GroupBox
    Friend WithEvents Label_maxCollisionCountAngle As Label
    Friend WithEvents TextBox_maxCollisionCountAngle As TextBox
    Friend WithEvents Label_SmallQuatAngles As Label
    Friend WithEvents TextBox_SmallQuatAngles As TextBox
    Friend WithEvents GroupBox_Output As GroupBox
    Friend WithEvents CheckBox_outPutKeyword As CheckBox
    Friend WithEvents CheckBox_outPutManualGen As CheckBox
    Friend WithEvents Label_folderPath As Label
    Friend WithEvents TextBox_folderPath As TextBox
    Friend WithEvents Label_fileName As Label
    Friend WithEvents TextBox_fileName As TextBox
    Friend WithEvents Button_Generate As Button
End Class
