<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmdCreate As System.Windows.Forms.Button
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdKill As System.Windows.Forms.Button
    Friend WithEvents cmdWrite As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdFirst As System.Windows.Forms.Button
    Friend WithEvents cmdPrevious As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdLast As System.Windows.Forms.Button
    Friend WithEvents cmdRead As System.Windows.Forms.Button
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdFile As System.Windows.Forms.Button
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents lblData01 As System.Windows.Forms.Label
    Friend WithEvents txtData01 As System.Windows.Forms.TextBox
    Friend WithEvents lblData02 As System.Windows.Forms.Label
    Friend WithEvents lblData03 As System.Windows.Forms.Label
    Friend WithEvents lblData04 As System.Windows.Forms.Label
    Friend WithEvents lblData05 As System.Windows.Forms.Label
    Friend WithEvents lblData06 As System.Windows.Forms.Label
    Friend WithEvents txtData02 As System.Windows.Forms.TextBox
    Friend WithEvents txtData03 As System.Windows.Forms.TextBox
    Friend WithEvents txtData04 As System.Windows.Forms.TextBox
    Friend WithEvents txtData05 As System.Windows.Forms.TextBox
    Friend WithEvents txtData06 As System.Windows.Forms.TextBox
    Friend WithEvents cmdInfo As System.Windows.Forms.Button
    Friend WithEvents RePlace As System.Windows.Forms.Button
    Friend WithEvents AttNum As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ValNum As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SvalNum As System.Windows.Forms.TextBox
    Friend WithEvents CurData As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NewData As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents InSert As System.Windows.Forms.Button
    Friend WithEvents Delete As System.Windows.Forms.Button
    Friend WithEvents Extract As System.Windows.Forms.Button
    Public WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdCreate = New System.Windows.Forms.Button()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdKill = New System.Windows.Forms.Button()
        Me.cmdWrite = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdFirst = New System.Windows.Forms.Button()
        Me.cmdPrevious = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdLast = New System.Windows.Forms.Button()
        Me.cmdRead = New System.Windows.Forms.Button()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.cmdFile = New System.Windows.Forms.Button()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.lblData01 = New System.Windows.Forms.Label()
        Me.txtData01 = New System.Windows.Forms.TextBox()
        Me.lblData02 = New System.Windows.Forms.Label()
        Me.lblData03 = New System.Windows.Forms.Label()
        Me.lblData04 = New System.Windows.Forms.Label()
        Me.lblData05 = New System.Windows.Forms.Label()
        Me.lblData06 = New System.Windows.Forms.Label()
        Me.txtData02 = New System.Windows.Forms.TextBox()
        Me.txtData03 = New System.Windows.Forms.TextBox()
        Me.txtData04 = New System.Windows.Forms.TextBox()
        Me.txtData05 = New System.Windows.Forms.TextBox()
        Me.txtData06 = New System.Windows.Forms.TextBox()
        Me.cmdInfo = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.RePlace = New System.Windows.Forms.Button()
        Me.AttNum = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ValNum = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SvalNum = New System.Windows.Forms.TextBox()
        Me.CurData = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NewData = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.InSert = New System.Windows.Forms.Button()
        Me.Delete = New System.Windows.Forms.Button()
        Me.Extract = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdCreate
        '
        Me.cmdCreate.Location = New System.Drawing.Point(4, 40)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(48, 23)
        Me.cmdCreate.TabIndex = 0
        Me.cmdCreate.Text = "Create"
        '
        'cmdOpen
        '
        Me.cmdOpen.Location = New System.Drawing.Point(60, 40)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(48, 23)
        Me.cmdOpen.TabIndex = 1
        Me.cmdOpen.Text = "Open"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(116, 40)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(48, 23)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        '
        'cmdKill
        '
        Me.cmdKill.Location = New System.Drawing.Point(172, 40)
        Me.cmdKill.Name = "cmdKill"
        Me.cmdKill.Size = New System.Drawing.Size(48, 23)
        Me.cmdKill.TabIndex = 3
        Me.cmdKill.Text = "Kill"
        '
        'cmdWrite
        '
        Me.cmdWrite.Location = New System.Drawing.Point(4, 68)
        Me.cmdWrite.Name = "cmdWrite"
        Me.cmdWrite.Size = New System.Drawing.Size(48, 23)
        Me.cmdWrite.TabIndex = 4
        Me.cmdWrite.Text = "Write"
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(228, 68)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(48, 23)
        Me.cmdDelete.TabIndex = 6
        Me.cmdDelete.Text = "Delete"
        '
        'cmdFirst
        '
        Me.cmdFirst.Location = New System.Drawing.Point(60, 68)
        Me.cmdFirst.Name = "cmdFirst"
        Me.cmdFirst.Size = New System.Drawing.Size(24, 23)
        Me.cmdFirst.TabIndex = 7
        Me.cmdFirst.Text = "|<"
        '
        'cmdPrevious
        '
        Me.cmdPrevious.Location = New System.Drawing.Point(88, 68)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.Size = New System.Drawing.Size(24, 23)
        Me.cmdPrevious.TabIndex = 8
        Me.cmdPrevious.Text = "<-"
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(168, 68)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(24, 23)
        Me.cmdNext.TabIndex = 9
        Me.cmdNext.Text = "->"
        '
        'cmdLast
        '
        Me.cmdLast.Location = New System.Drawing.Point(196, 68)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.Size = New System.Drawing.Size(24, 23)
        Me.cmdLast.TabIndex = 10
        Me.cmdLast.Text = ">|"
        '
        'cmdRead
        '
        Me.cmdRead.Location = New System.Drawing.Point(116, 68)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.Size = New System.Drawing.Size(48, 23)
        Me.cmdRead.TabIndex = 11
        Me.cmdRead.Text = "Read"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(60, 12)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(216, 20)
        Me.txtFile.TabIndex = 12
        '
        'cmdFile
        '
        Me.cmdFile.Location = New System.Drawing.Point(4, 12)
        Me.cmdFile.Name = "cmdFile"
        Me.cmdFile.Size = New System.Drawing.Size(48, 23)
        Me.cmdFile.TabIndex = 13
        Me.cmdFile.Text = "File"
        '
        'txtStatus
        '
        Me.txtStatus.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.txtStatus.Location = New System.Drawing.Point(4, 96)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.Size = New System.Drawing.Size(272, 20)
        Me.txtStatus.TabIndex = 14
        '
        'lblKey
        '
        Me.lblKey.Location = New System.Drawing.Point(4, 124)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(72, 16)
        Me.lblKey.TabIndex = 15
        Me.lblKey.Text = "Key"
        '
        'txtKey
        '
        Me.txtKey.Location = New System.Drawing.Point(80, 120)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(196, 20)
        Me.txtKey.TabIndex = 16
        '
        'lblData01
        '
        Me.lblData01.Location = New System.Drawing.Point(4, 148)
        Me.lblData01.Name = "lblData01"
        Me.lblData01.Size = New System.Drawing.Size(72, 16)
        Me.lblData01.TabIndex = 17
        Me.lblData01.Text = "String"
        '
        'txtData01
        '
        Me.txtData01.Location = New System.Drawing.Point(80, 144)
        Me.txtData01.Name = "txtData01"
        Me.txtData01.Size = New System.Drawing.Size(196, 20)
        Me.txtData01.TabIndex = 18
        '
        'lblData02
        '
        Me.lblData02.Location = New System.Drawing.Point(4, 172)
        Me.lblData02.Name = "lblData02"
        Me.lblData02.Size = New System.Drawing.Size(72, 16)
        Me.lblData02.TabIndex = 19
        Me.lblData02.Text = "Int16"
        '
        'lblData03
        '
        Me.lblData03.Location = New System.Drawing.Point(4, 196)
        Me.lblData03.Name = "lblData03"
        Me.lblData03.Size = New System.Drawing.Size(72, 16)
        Me.lblData03.TabIndex = 20
        Me.lblData03.Text = "Int32"
        '
        'lblData04
        '
        Me.lblData04.Location = New System.Drawing.Point(4, 220)
        Me.lblData04.Name = "lblData04"
        Me.lblData04.Size = New System.Drawing.Size(72, 16)
        Me.lblData04.TabIndex = 21
        Me.lblData04.Text = "Float32"
        '
        'lblData05
        '
        Me.lblData05.Location = New System.Drawing.Point(4, 244)
        Me.lblData05.Name = "lblData05"
        Me.lblData05.Size = New System.Drawing.Size(72, 16)
        Me.lblData05.TabIndex = 22
        Me.lblData05.Text = "Float64"
        '
        'lblData06
        '
        Me.lblData06.Location = New System.Drawing.Point(4, 268)
        Me.lblData06.Name = "lblData06"
        Me.lblData06.Size = New System.Drawing.Size(72, 16)
        Me.lblData06.TabIndex = 23
        Me.lblData06.Text = "Int64"
        '
        'txtData02
        '
        Me.txtData02.Location = New System.Drawing.Point(80, 168)
        Me.txtData02.Name = "txtData02"
        Me.txtData02.Size = New System.Drawing.Size(196, 20)
        Me.txtData02.TabIndex = 24
        '
        'txtData03
        '
        Me.txtData03.Location = New System.Drawing.Point(80, 192)
        Me.txtData03.Name = "txtData03"
        Me.txtData03.Size = New System.Drawing.Size(196, 20)
        Me.txtData03.TabIndex = 25
        '
        'txtData04
        '
        Me.txtData04.Location = New System.Drawing.Point(80, 216)
        Me.txtData04.Name = "txtData04"
        Me.txtData04.Size = New System.Drawing.Size(196, 20)
        Me.txtData04.TabIndex = 26
        '
        'txtData05
        '
        Me.txtData05.Location = New System.Drawing.Point(80, 240)
        Me.txtData05.Name = "txtData05"
        Me.txtData05.Size = New System.Drawing.Size(196, 20)
        Me.txtData05.TabIndex = 27
        '
        'txtData06
        '
        Me.txtData06.Location = New System.Drawing.Point(80, 264)
        Me.txtData06.Name = "txtData06"
        Me.txtData06.Size = New System.Drawing.Size(196, 20)
        Me.txtData06.TabIndex = 28
        '
        'cmdInfo
        '
        Me.cmdInfo.Location = New System.Drawing.Point(228, 40)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.Size = New System.Drawing.Size(48, 23)
        Me.cmdInfo.TabIndex = 29
        Me.cmdInfo.Text = "Info"
        '
        'RePlace
        '
        Me.RePlace.Location = New System.Drawing.Point(21, 397)
        Me.RePlace.Name = "RePlace"
        Me.RePlace.Size = New System.Drawing.Size(63, 23)
        Me.RePlace.TabIndex = 30
        Me.RePlace.Text = "Replace"
        Me.RePlace.UseVisualStyleBackColor = True
        '
        'AttNum
        '
        Me.AttNum.Location = New System.Drawing.Point(59, 303)
        Me.AttNum.Name = "AttNum"
        Me.AttNum.Size = New System.Drawing.Size(32, 20)
        Me.AttNum.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1, 307)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Attribute #"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(96, 307)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Value #"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ValNum
        '
        Me.ValNum.Location = New System.Drawing.Point(143, 303)
        Me.ValNum.Name = "ValNum"
        Me.ValNum.Size = New System.Drawing.Size(32, 20)
        Me.ValNum.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(181, 307)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "sValue #"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SvalNum
        '
        Me.SvalNum.Location = New System.Drawing.Point(228, 303)
        Me.SvalNum.Name = "SvalNum"
        Me.SvalNum.Size = New System.Drawing.Size(32, 20)
        Me.SvalNum.TabIndex = 35
        '
        'CurData
        '
        Me.CurData.Location = New System.Drawing.Point(80, 359)
        Me.CurData.Name = "CurData"
        Me.CurData.Size = New System.Drawing.Size(190, 20)
        Me.CurData.TabIndex = 37
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 362)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Current String"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NewData
        '
        Me.NewData.Location = New System.Drawing.Point(82, 329)
        Me.NewData.Name = "NewData"
        Me.NewData.Size = New System.Drawing.Size(190, 20)
        Me.NewData.TabIndex = 39
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 332)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "New Data"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'InSert
        '
        Me.InSert.Location = New System.Drawing.Point(84, 397)
        Me.InSert.Name = "InSert"
        Me.InSert.Size = New System.Drawing.Size(63, 23)
        Me.InSert.TabIndex = 41
        Me.InSert.Text = "Insert"
        Me.InSert.UseVisualStyleBackColor = True
        '
        'Delete
        '
        Me.Delete.Location = New System.Drawing.Point(147, 397)
        Me.Delete.Name = "Delete"
        Me.Delete.Size = New System.Drawing.Size(63, 23)
        Me.Delete.TabIndex = 42
        Me.Delete.Text = "Delete"
        Me.Delete.UseVisualStyleBackColor = True
        '
        'Extract
        '
        Me.Extract.Location = New System.Drawing.Point(210, 397)
        Me.Extract.Name = "Extract"
        Me.Extract.Size = New System.Drawing.Size(63, 23)
        Me.Extract.TabIndex = 43
        Me.Extract.Text = "Extract"
        Me.Extract.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(282, 436)
        Me.Controls.Add(Me.Extract)
        Me.Controls.Add(Me.Delete)
        Me.Controls.Add(Me.InSert)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.NewData)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CurData)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SvalNum)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ValNum)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.AttNum)
        Me.Controls.Add(Me.RePlace)
        Me.Controls.Add(Me.cmdInfo)
        Me.Controls.Add(Me.txtData06)
        Me.Controls.Add(Me.txtData05)
        Me.Controls.Add(Me.txtData04)
        Me.Controls.Add(Me.txtData03)
        Me.Controls.Add(Me.txtData02)
        Me.Controls.Add(Me.lblData06)
        Me.Controls.Add(Me.lblData05)
        Me.Controls.Add(Me.lblData04)
        Me.Controls.Add(Me.lblData03)
        Me.Controls.Add(Me.lblData02)
        Me.Controls.Add(Me.txtData01)
        Me.Controls.Add(Me.lblData01)
        Me.Controls.Add(Me.txtKey)
        Me.Controls.Add(Me.lblKey)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.cmdFile)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.cmdRead)
        Me.Controls.Add(Me.cmdLast)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdPrevious)
        Me.Controls.Add(Me.cmdFirst)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdWrite)
        Me.Controls.Add(Me.cmdKill)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdCreate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Form1"
        Me.Text = "NetApp01"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
