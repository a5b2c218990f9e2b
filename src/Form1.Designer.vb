<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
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
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.StartTime = New System.Windows.Forms.DateTimePicker()
		Me.EndTime = New System.Windows.Forms.DateTimePicker()
		Me.FetchEvents = New System.Windows.Forms.Button()
		Me.LV = New System.Windows.Forms.ListView()
		Me.BT_FilterUser = New System.Windows.Forms.Button()
		Me.LBL_StatsForLV = New System.Windows.Forms.Label()
		Me.TB_FilterUser = New System.Windows.Forms.TextBox()
		Me.TB_FilterPrinter = New System.Windows.Forms.TextBox()
		Me.BT_FilterPrinter = New System.Windows.Forms.Button()
		Me.BT_All = New System.Windows.Forms.Button()
		Me.Excell = New System.Windows.Forms.Button()
		Me.Help = New System.Windows.Forms.Button()
		Me.BT_FilterTime = New System.Windows.Forms.Button()
		Me.LBL_RecordsFromLog = New System.Windows.Forms.Label()
		Me.TB_Server = New System.Windows.Forms.TextBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.TB_UserDomain = New System.Windows.Forms.TextBox()
		Me.TB_Username = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.TB_Password = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'StartTime
		'
		Me.StartTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.StartTime.CustomFormat = "ddd dd/MM/yyyy HH:mm"
		Me.StartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.StartTime.Location = New System.Drawing.Point(12, 264)
		Me.StartTime.Name = "StartTime"
		Me.StartTime.Size = New System.Drawing.Size(148, 20)
		Me.StartTime.TabIndex = 6
		'
		'EndTime
		'
		Me.EndTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.EndTime.CustomFormat = "ddd dd/MM/yyyy HH:mm"
		Me.EndTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.EndTime.Location = New System.Drawing.Point(162, 264)
		Me.EndTime.Name = "EndTime"
		Me.EndTime.Size = New System.Drawing.Size(148, 20)
		Me.EndTime.TabIndex = 7
		'
		'FetchEvents
		'
		Me.FetchEvents.Location = New System.Drawing.Point(12, 51)
		Me.FetchEvents.Name = "FetchEvents"
		Me.FetchEvents.Size = New System.Drawing.Size(89, 23)
		Me.FetchEvents.TabIndex = 4
		Me.FetchEvents.Text = "From EvtLog."
		Me.FetchEvents.UseVisualStyleBackColor = True
		'
		'LV
		'
		Me.LV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LV.HideSelection = False
		Me.LV.Location = New System.Drawing.Point(12, 80)
		Me.LV.Name = "LV"
		Me.LV.Size = New System.Drawing.Size(597, 178)
		Me.LV.TabIndex = 5
		Me.LV.UseCompatibleStateImageBehavior = False
		'
		'BT_FilterUser
		'
		Me.BT_FilterUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.BT_FilterUser.Location = New System.Drawing.Point(100, 289)
		Me.BT_FilterUser.Name = "BT_FilterUser"
		Me.BT_FilterUser.Size = New System.Drawing.Size(75, 23)
		Me.BT_FilterUser.TabIndex = 10
		Me.BT_FilterUser.Text = "Filter user."
		Me.BT_FilterUser.UseVisualStyleBackColor = True
		'
		'LBL_StatsForLV
		'
		Me.LBL_StatsForLV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.LBL_StatsForLV.AutoSize = True
		Me.LBL_StatsForLV.Location = New System.Drawing.Point(12, 313)
		Me.LBL_StatsForLV.Name = "LBL_StatsForLV"
		Me.LBL_StatsForLV.Size = New System.Drawing.Size(10, 13)
		Me.LBL_StatsForLV.TabIndex = 10
		Me.LBL_StatsForLV.Text = "-"
		'
		'TB_FilterUser
		'
		Me.TB_FilterUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.TB_FilterUser.Location = New System.Drawing.Point(12, 290)
		Me.TB_FilterUser.Name = "TB_FilterUser"
		Me.TB_FilterUser.Size = New System.Drawing.Size(82, 20)
		Me.TB_FilterUser.TabIndex = 9
		'
		'TB_FilterPrinter
		'
		Me.TB_FilterPrinter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.TB_FilterPrinter.Location = New System.Drawing.Point(194, 290)
		Me.TB_FilterPrinter.Name = "TB_FilterPrinter"
		Me.TB_FilterPrinter.Size = New System.Drawing.Size(116, 20)
		Me.TB_FilterPrinter.TabIndex = 11
		'
		'BT_FilterPrinter
		'
		Me.BT_FilterPrinter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.BT_FilterPrinter.Location = New System.Drawing.Point(316, 289)
		Me.BT_FilterPrinter.Name = "BT_FilterPrinter"
		Me.BT_FilterPrinter.Size = New System.Drawing.Size(75, 23)
		Me.BT_FilterPrinter.TabIndex = 12
		Me.BT_FilterPrinter.Text = "Filter printer."
		Me.BT_FilterPrinter.UseVisualStyleBackColor = True
		'
		'BT_All
		'
		Me.BT_All.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.BT_All.Location = New System.Drawing.Point(397, 263)
		Me.BT_All.Name = "BT_All"
		Me.BT_All.Size = New System.Drawing.Size(75, 23)
		Me.BT_All.TabIndex = 13
		Me.BT_All.Text = "Show all."
		Me.BT_All.UseVisualStyleBackColor = True
		'
		'Excell
		'
		Me.Excell.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Excell.Location = New System.Drawing.Point(397, 289)
		Me.Excell.Name = "Excell"
		Me.Excell.Size = New System.Drawing.Size(75, 23)
		Me.Excell.TabIndex = 14
		Me.Excell.Text = "→Excell"
		Me.Excell.UseVisualStyleBackColor = True
		'
		'Help
		'
		Me.Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Help.Location = New System.Drawing.Point(570, 12)
		Me.Help.Name = "Help"
		Me.Help.Size = New System.Drawing.Size(38, 23)
		Me.Help.TabIndex = 15
		Me.Help.Text = "?"
		Me.Help.UseVisualStyleBackColor = True
		'
		'BT_FilterTime
		'
		Me.BT_FilterTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.BT_FilterTime.Location = New System.Drawing.Point(316, 263)
		Me.BT_FilterTime.Name = "BT_FilterTime"
		Me.BT_FilterTime.Size = New System.Drawing.Size(75, 23)
		Me.BT_FilterTime.TabIndex = 8
		Me.BT_FilterTime.Text = "Filter time."
		Me.BT_FilterTime.UseVisualStyleBackColor = True
		'
		'LBL_RecordsFromLog
		'
		Me.LBL_RecordsFromLog.AutoSize = True
		Me.LBL_RecordsFromLog.Location = New System.Drawing.Point(107, 56)
		Me.LBL_RecordsFromLog.Name = "LBL_RecordsFromLog"
		Me.LBL_RecordsFromLog.Size = New System.Drawing.Size(10, 13)
		Me.LBL_RecordsFromLog.TabIndex = 12
		Me.LBL_RecordsFromLog.Text = "-"
		'
		'TB_Server
		'
		Me.TB_Server.Location = New System.Drawing.Point(12, 25)
		Me.TB_Server.Name = "TB_Server"
		Me.TB_Server.Size = New System.Drawing.Size(117, 20)
		Me.TB_Server.TabIndex = 0
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(12, 9)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(38, 13)
		Me.Label1.TabIndex = 14
		Me.Label1.Text = "Server"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(132, 9)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(66, 13)
		Me.Label2.TabIndex = 15
		Me.Label2.Text = "User domain"
		'
		'TB_UserDomain
		'
		Me.TB_UserDomain.Location = New System.Drawing.Point(135, 25)
		Me.TB_UserDomain.Name = "TB_UserDomain"
		Me.TB_UserDomain.Size = New System.Drawing.Size(117, 20)
		Me.TB_UserDomain.TabIndex = 1
		'
		'TB_Username
		'
		Me.TB_Username.Location = New System.Drawing.Point(258, 25)
		Me.TB_Username.Name = "TB_Username"
		Me.TB_Username.Size = New System.Drawing.Size(117, 20)
		Me.TB_Username.TabIndex = 2
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(255, 9)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(55, 13)
		Me.Label3.TabIndex = 17
		Me.Label3.Text = "Username"
		'
		'TB_Password
		'
		Me.TB_Password.Location = New System.Drawing.Point(381, 25)
		Me.TB_Password.Name = "TB_Password"
		Me.TB_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(126)
		Me.TB_Password.Size = New System.Drawing.Size(117, 20)
		Me.TB_Password.TabIndex = 3
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(378, 9)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(53, 13)
		Me.Label4.TabIndex = 19
		Me.Label4.Text = "Password"
		'
		'Form1
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(621, 338)
		Me.Controls.Add(Me.TB_Password)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.TB_Username)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.TB_UserDomain)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.TB_Server)
		Me.Controls.Add(Me.LBL_RecordsFromLog)
		Me.Controls.Add(Me.BT_FilterTime)
		Me.Controls.Add(Me.Help)
		Me.Controls.Add(Me.Excell)
		Me.Controls.Add(Me.BT_All)
		Me.Controls.Add(Me.TB_FilterPrinter)
		Me.Controls.Add(Me.BT_FilterPrinter)
		Me.Controls.Add(Me.TB_FilterUser)
		Me.Controls.Add(Me.LBL_StatsForLV)
		Me.Controls.Add(Me.BT_FilterUser)
		Me.Controls.Add(Me.LV)
		Me.Controls.Add(Me.FetchEvents)
		Me.Controls.Add(Me.EndTime)
		Me.Controls.Add(Me.StartTime)
		Me.Name = "Form1"
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.Text = "PrintUsage"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

    Friend WithEvents StartTime As DateTimePicker
    Friend WithEvents EndTime As DateTimePicker
    Friend WithEvents FetchEvents As Button
    Friend WithEvents LV As ListView
    Friend WithEvents BT_FilterUser As Button
    Friend WithEvents LBL_StatsForLV As Label
    Friend WithEvents TB_FilterUser As TextBox
    Friend WithEvents TB_FilterPrinter As TextBox
    Friend WithEvents BT_FilterPrinter As Button
    Friend WithEvents BT_All As Button
    Friend WithEvents Excell As Button
    Friend WithEvents Help As Button
    Friend WithEvents BT_FilterTime As Button
    Friend WithEvents LBL_RecordsFromLog As Label
    Friend WithEvents TB_Server As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TB_UserDomain As TextBox
    Friend WithEvents TB_Username As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TB_Password As TextBox
    Friend WithEvents Label4 As Label
End Class
