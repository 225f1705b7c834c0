<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.btn_RunQuery = New System.Windows.Forms.Button()
        Me.txt_Computer = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_CancelQuery = New System.Windows.Forms.Button()
        Me.Delimiters = New System.Windows.Forms.ComboBox()
        Me.btn_Browse = New System.Windows.Forms.Button()
        Me.rb_MachineList = New System.Windows.Forms.RadioButton()
        Me.rb_DomainMachines = New System.Windows.Forms.RadioButton()
        Me.rb_RemoteMachine = New System.Windows.Forms.RadioButton()
        Me.rb_LocalMachine = New System.Windows.Forms.RadioButton()
        Me.combo_Classes = New System.Windows.Forms.ComboBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.QueryHistory = New System.Windows.Forms.ComboBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lbl_QueryStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl_MachineCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.rtb_QueryText = New System.Windows.Forms.RichTextBox()
        Me.cb_Check_AllClasses = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btndd_WMIProperties = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbtn_equals = New System.Windows.Forms.ToolStripButton()
        Me.tsbtn_greaterthan = New System.Windows.Forms.ToolStripButton()
        Me.tsbtn_lessthan = New System.Windows.Forms.ToolStripButton()
        Me.tsbtn_greaterthanorequal = New System.Windows.Forms.ToolStripButton()
        Me.tsbtn_lessthanorequal = New System.Windows.Forms.ToolStripButton()
        Me.tsbtn_Like = New System.Windows.Forms.ToolStripButton()
        Me.tsbtn_Not = New System.Windows.Forms.ToolStripButton()
        Me.tsbtn_and = New System.Windows.Forms.ToolStripButton()
        Me.tsbtn_Or = New System.Windows.Forms.ToolStripButton()
        Me.gb_QueryResults = New System.Windows.Forms.GroupBox()
        Me.lv_QueryResults = New System.Windows.Forms.ListView()
        Me.gb_QueryEditor = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gb_WMIClasses = New System.Windows.Forms.GroupBox()
        Me.gb_History = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.gb_QueryResults.SuspendLayout()
        Me.gb_QueryEditor.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gb_WMIClasses.SuspendLayout()
        Me.gb_History.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_RunQuery
        '
        Me.btn_RunQuery.Location = New System.Drawing.Point(6, 153)
        Me.btn_RunQuery.Name = "btn_RunQuery"
        Me.btn_RunQuery.Size = New System.Drawing.Size(85, 23)
        Me.btn_RunQuery.TabIndex = 2
        Me.btn_RunQuery.Text = "Run query"
        Me.btn_RunQuery.UseVisualStyleBackColor = True
        '
        'txt_Computer
        '
        Me.txt_Computer.Enabled = False
        Me.txt_Computer.Location = New System.Drawing.Point(117, 47)
        Me.txt_Computer.Name = "txt_Computer"
        Me.txt_Computer.Size = New System.Drawing.Size(185, 20)
        Me.txt_Computer.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_CancelQuery)
        Me.GroupBox1.Controls.Add(Me.Delimiters)
        Me.GroupBox1.Controls.Add(Me.btn_RunQuery)
        Me.GroupBox1.Controls.Add(Me.btn_Browse)
        Me.GroupBox1.Controls.Add(Me.rb_MachineList)
        Me.GroupBox1.Controls.Add(Me.rb_DomainMachines)
        Me.GroupBox1.Controls.Add(Me.rb_RemoteMachine)
        Me.GroupBox1.Controls.Add(Me.txt_Computer)
        Me.GroupBox1.Controls.Add(Me.rb_LocalMachine)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 390)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(493, 182)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select target(s) for query"
        '
        'btn_CancelQuery
        '
        Me.btn_CancelQuery.Location = New System.Drawing.Point(97, 153)
        Me.btn_CancelQuery.Name = "btn_CancelQuery"
        Me.btn_CancelQuery.Size = New System.Drawing.Size(90, 23)
        Me.btn_CancelQuery.TabIndex = 15
        Me.btn_CancelQuery.Text = "Cancel query(s)"
        Me.btn_CancelQuery.UseVisualStyleBackColor = True
        '
        'Delimiters
        '
        Me.Delimiters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Delimiters.FormattingEnabled = True
        Me.Delimiters.Items.AddRange(New Object() {"Carriage Return", "Comma", "Tab"})
        Me.Delimiters.Location = New System.Drawing.Point(194, 79)
        Me.Delimiters.Name = "Delimiters"
        Me.Delimiters.Size = New System.Drawing.Size(108, 21)
        Me.Delimiters.TabIndex = 6
        '
        'btn_Browse
        '
        Me.btn_Browse.Location = New System.Drawing.Point(317, 79)
        Me.btn_Browse.Name = "btn_Browse"
        Me.btn_Browse.Size = New System.Drawing.Size(66, 20)
        Me.btn_Browse.TabIndex = 4
        Me.btn_Browse.Text = "Browse"
        Me.btn_Browse.UseVisualStyleBackColor = True
        '
        'rb_MachineList
        '
        Me.rb_MachineList.AutoSize = True
        Me.rb_MachineList.Location = New System.Drawing.Point(6, 81)
        Me.rb_MachineList.Name = "rb_MachineList"
        Me.rb_MachineList.Size = New System.Drawing.Size(192, 17)
        Me.rb_MachineList.TabIndex = 3
        Me.rb_MachineList.Text = "All machines from a list delimited by "
        Me.rb_MachineList.UseVisualStyleBackColor = True
        '
        'rb_DomainMachines
        '
        Me.rb_DomainMachines.AutoSize = True
        Me.rb_DomainMachines.Location = New System.Drawing.Point(6, 112)
        Me.rb_DomainMachines.Name = "rb_DomainMachines"
        Me.rb_DomainMachines.Size = New System.Drawing.Size(168, 17)
        Me.rb_DomainMachines.TabIndex = 5
        Me.rb_DomainMachines.Text = "All machines in current domain"
        Me.rb_DomainMachines.UseVisualStyleBackColor = True
        '
        'rb_RemoteMachine
        '
        Me.rb_RemoteMachine.AutoSize = True
        Me.rb_RemoteMachine.Location = New System.Drawing.Point(6, 50)
        Me.rb_RemoteMachine.Name = "rb_RemoteMachine"
        Me.rb_RemoteMachine.Size = New System.Drawing.Size(105, 17)
        Me.rb_RemoteMachine.TabIndex = 1
        Me.rb_RemoteMachine.Text = "Remote machine"
        Me.rb_RemoteMachine.UseVisualStyleBackColor = True
        '
        'rb_LocalMachine
        '
        Me.rb_LocalMachine.AutoSize = True
        Me.rb_LocalMachine.Checked = True
        Me.rb_LocalMachine.Location = New System.Drawing.Point(6, 19)
        Me.rb_LocalMachine.Name = "rb_LocalMachine"
        Me.rb_LocalMachine.Size = New System.Drawing.Size(94, 17)
        Me.rb_LocalMachine.TabIndex = 0
        Me.rb_LocalMachine.TabStop = True
        Me.rb_LocalMachine.Text = "Local machine"
        Me.rb_LocalMachine.UseVisualStyleBackColor = True
        '
        'combo_Classes
        '
        Me.combo_Classes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combo_Classes.FormattingEnabled = True
        Me.combo_Classes.Location = New System.Drawing.Point(6, 19)
        Me.combo_Classes.MaxDropDownItems = 25
        Me.combo_Classes.Name = "combo_Classes"
        Me.combo_Classes.Size = New System.Drawing.Size(490, 21)
        Me.combo_Classes.Sorted = True
        Me.combo_Classes.TabIndex = 0
        '
        'QueryHistory
        '
        Me.QueryHistory.FormattingEnabled = True
        Me.QueryHistory.Location = New System.Drawing.Point(6, 17)
        Me.QueryHistory.Name = "QueryHistory"
        Me.QueryHistory.Size = New System.Drawing.Size(481, 21)
        Me.QueryHistory.TabIndex = 19
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_QueryStatus, Me.lbl_MachineCount})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 590)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(993, 22)
        Me.StatusStrip1.TabIndex = 23
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lbl_QueryStatus
        '
        Me.lbl_QueryStatus.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lbl_QueryStatus.Name = "lbl_QueryStatus"
        Me.lbl_QueryStatus.Size = New System.Drawing.Size(38, 17)
        Me.lbl_QueryStatus.Text = "Ready"
        '
        'lbl_MachineCount
        '
        Me.lbl_MachineCount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_MachineCount.Name = "lbl_MachineCount"
        Me.lbl_MachineCount.Size = New System.Drawing.Size(0, 17)
        '
        'rtb_QueryText
        '
        Me.rtb_QueryText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtb_QueryText.Location = New System.Drawing.Point(0, 0)
        Me.rtb_QueryText.Name = "rtb_QueryText"
        Me.rtb_QueryText.Size = New System.Drawing.Size(484, 209)
        Me.rtb_QueryText.TabIndex = 27
        Me.rtb_QueryText.Text = ""
        '
        'cb_Check_AllClasses
        '
        Me.cb_Check_AllClasses.AutoSize = True
        Me.cb_Check_AllClasses.Location = New System.Drawing.Point(513, 21)
        Me.cb_Check_AllClasses.Name = "cb_Check_AllClasses"
        Me.cb_Check_AllClasses.Size = New System.Drawing.Size(104, 17)
        Me.cb_Check_AllClasses.TabIndex = 1
        Me.cb_Check_AllClasses.Text = "Show all classes"
        Me.cb_Check_AllClasses.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btndd_WMIProperties, Me.tsbtn_equals, Me.tsbtn_greaterthan, Me.tsbtn_lessthan, Me.tsbtn_greaterthanorequal, Me.tsbtn_lessthanorequal, Me.tsbtn_Like, Me.tsbtn_Not, Me.tsbtn_and, Me.tsbtn_Or})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(484, 32)
        Me.ToolStrip1.TabIndex = 28
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btndd_WMIProperties
        '
        Me.btndd_WMIProperties.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btndd_WMIProperties.Enabled = False
        Me.btndd_WMIProperties.Image = CType(resources.GetObject("btndd_WMIProperties.Image"), System.Drawing.Image)
        Me.btndd_WMIProperties.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btndd_WMIProperties.Name = "btndd_WMIProperties"
        Me.btndd_WMIProperties.Size = New System.Drawing.Size(47, 29)
        Me.btndd_WMIProperties.Text = "Fields"
        '
        'tsbtn_equals
        '
        Me.tsbtn_equals.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtn_equals.Image = CType(resources.GetObject("tsbtn_equals.Image"), System.Drawing.Image)
        Me.tsbtn_equals.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtn_equals.Name = "tsbtn_equals"
        Me.tsbtn_equals.Size = New System.Drawing.Size(23, 29)
        Me.tsbtn_equals.Text = "="
        '
        'tsbtn_greaterthan
        '
        Me.tsbtn_greaterthan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtn_greaterthan.Image = CType(resources.GetObject("tsbtn_greaterthan.Image"), System.Drawing.Image)
        Me.tsbtn_greaterthan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtn_greaterthan.Name = "tsbtn_greaterthan"
        Me.tsbtn_greaterthan.Size = New System.Drawing.Size(23, 29)
        Me.tsbtn_greaterthan.Text = ">"
        '
        'tsbtn_lessthan
        '
        Me.tsbtn_lessthan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtn_lessthan.Image = CType(resources.GetObject("tsbtn_lessthan.Image"), System.Drawing.Image)
        Me.tsbtn_lessthan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtn_lessthan.Name = "tsbtn_lessthan"
        Me.tsbtn_lessthan.Size = New System.Drawing.Size(23, 29)
        Me.tsbtn_lessthan.Text = "<"
        '
        'tsbtn_greaterthanorequal
        '
        Me.tsbtn_greaterthanorequal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtn_greaterthanorequal.Image = CType(resources.GetObject("tsbtn_greaterthanorequal.Image"), System.Drawing.Image)
        Me.tsbtn_greaterthanorequal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtn_greaterthanorequal.Name = "tsbtn_greaterthanorequal"
        Me.tsbtn_greaterthanorequal.Size = New System.Drawing.Size(27, 29)
        Me.tsbtn_greaterthanorequal.Text = ">="
        '
        'tsbtn_lessthanorequal
        '
        Me.tsbtn_lessthanorequal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtn_lessthanorequal.Image = CType(resources.GetObject("tsbtn_lessthanorequal.Image"), System.Drawing.Image)
        Me.tsbtn_lessthanorequal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtn_lessthanorequal.Name = "tsbtn_lessthanorequal"
        Me.tsbtn_lessthanorequal.Size = New System.Drawing.Size(27, 29)
        Me.tsbtn_lessthanorequal.Text = "<="
        '
        'tsbtn_Like
        '
        Me.tsbtn_Like.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtn_Like.Image = CType(resources.GetObject("tsbtn_Like.Image"), System.Drawing.Image)
        Me.tsbtn_Like.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtn_Like.Name = "tsbtn_Like"
        Me.tsbtn_Like.Size = New System.Drawing.Size(29, 29)
        Me.tsbtn_Like.Text = "Like"
        '
        'tsbtn_Not
        '
        Me.tsbtn_Not.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtn_Not.Image = CType(resources.GetObject("tsbtn_Not.Image"), System.Drawing.Image)
        Me.tsbtn_Not.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtn_Not.Name = "tsbtn_Not"
        Me.tsbtn_Not.Size = New System.Drawing.Size(28, 29)
        Me.tsbtn_Not.Text = "Not"
        '
        'tsbtn_and
        '
        Me.tsbtn_and.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtn_and.Image = CType(resources.GetObject("tsbtn_and.Image"), System.Drawing.Image)
        Me.tsbtn_and.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtn_and.Name = "tsbtn_and"
        Me.tsbtn_and.Size = New System.Drawing.Size(30, 29)
        Me.tsbtn_and.Text = "And"
        '
        'tsbtn_Or
        '
        Me.tsbtn_Or.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtn_Or.Image = CType(resources.GetObject("tsbtn_Or.Image"), System.Drawing.Image)
        Me.tsbtn_Or.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtn_Or.Name = "tsbtn_Or"
        Me.tsbtn_Or.Size = New System.Drawing.Size(23, 29)
        Me.tsbtn_Or.Text = "Or"
        '
        'gb_QueryResults
        '
        Me.gb_QueryResults.Controls.Add(Me.lv_QueryResults)
        Me.gb_QueryResults.Location = New System.Drawing.Point(511, 74)
        Me.gb_QueryResults.Name = "gb_QueryResults"
        Me.gb_QueryResults.Size = New System.Drawing.Size(469, 498)
        Me.gb_QueryResults.TabIndex = 31
        Me.gb_QueryResults.TabStop = False
        Me.gb_QueryResults.Text = "Query Results"
        '
        'lv_QueryResults
        '
        Me.lv_QueryResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv_QueryResults.Location = New System.Drawing.Point(3, 16)
        Me.lv_QueryResults.Name = "lv_QueryResults"
        Me.lv_QueryResults.Size = New System.Drawing.Size(463, 479)
        Me.lv_QueryResults.TabIndex = 0
        Me.lv_QueryResults.UseCompatibleStateImageBehavior = False
        Me.lv_QueryResults.View = System.Windows.Forms.View.Details
        '
        'gb_QueryEditor
        '
        Me.gb_QueryEditor.Controls.Add(Me.Panel2)
        Me.gb_QueryEditor.Controls.Add(Me.Panel1)
        Me.gb_QueryEditor.Location = New System.Drawing.Point(12, 74)
        Me.gb_QueryEditor.Name = "gb_QueryEditor"
        Me.gb_QueryEditor.Size = New System.Drawing.Size(490, 260)
        Me.gb_QueryEditor.TabIndex = 32
        Me.gb_QueryEditor.TabStop = False
        Me.gb_QueryEditor.Text = "Query Editor"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rtb_QueryText)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 48)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(484, 209)
        Me.Panel2.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(484, 32)
        Me.Panel1.TabIndex = 0
        '
        'gb_WMIClasses
        '
        Me.gb_WMIClasses.Controls.Add(Me.combo_Classes)
        Me.gb_WMIClasses.Controls.Add(Me.cb_Check_AllClasses)
        Me.gb_WMIClasses.Location = New System.Drawing.Point(12, 12)
        Me.gb_WMIClasses.Name = "gb_WMIClasses"
        Me.gb_WMIClasses.Size = New System.Drawing.Size(965, 56)
        Me.gb_WMIClasses.TabIndex = 33
        Me.gb_WMIClasses.TabStop = False
        Me.gb_WMIClasses.Text = "Select a WMI Class"
        '
        'gb_History
        '
        Me.gb_History.Controls.Add(Me.QueryHistory)
        Me.gb_History.Location = New System.Drawing.Point(12, 340)
        Me.gb_History.Name = "gb_History"
        Me.gb_History.Size = New System.Drawing.Size(493, 44)
        Me.gb_History.TabIndex = 34
        Me.gb_History.TabStop = False
        Me.gb_History.Text = "Query History"
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(993, 612)
        Me.Controls.Add(Me.gb_History)
        Me.Controls.Add(Me.gb_WMIClasses)
        Me.Controls.Add(Me.gb_QueryEditor)
        Me.Controls.Add(Me.gb_QueryResults)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.Name = "Form2"
        Me.Text = "WMI Query Builder 1.04"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.gb_QueryResults.ResumeLayout(False)
        Me.gb_QueryEditor.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.gb_WMIClasses.ResumeLayout(False)
        Me.gb_WMIClasses.PerformLayout()
        Me.gb_History.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_RunQuery As System.Windows.Forms.Button
    Friend WithEvents txt_Computer As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rb_DomainMachines As System.Windows.Forms.RadioButton
    Friend WithEvents rb_RemoteMachine As System.Windows.Forms.RadioButton
    Friend WithEvents rb_LocalMachine As System.Windows.Forms.RadioButton
    Friend WithEvents combo_Classes As System.Windows.Forms.ComboBox
    Friend WithEvents rb_MachineList As System.Windows.Forms.RadioButton
    Friend WithEvents btn_Browse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents QueryHistory As System.Windows.Forms.ComboBox
    Friend WithEvents Delimiters As System.Windows.Forms.ComboBox
    Friend WithEvents btn_CancelQuery As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lbl_QueryStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lbl_MachineCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents rtb_QueryText As System.Windows.Forms.RichTextBox
    Friend WithEvents cb_Check_AllClasses As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btndd_WMIProperties As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbtn_equals As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtn_greaterthan As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtn_lessthan As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtn_greaterthanorequal As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtn_lessthanorequal As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtn_Like As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtn_Not As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtn_and As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtn_Or As System.Windows.Forms.ToolStripButton
    Friend WithEvents gb_QueryResults As System.Windows.Forms.GroupBox
    Friend WithEvents gb_QueryEditor As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents gb_WMIClasses As System.Windows.Forms.GroupBox
    Friend WithEvents gb_History As System.Windows.Forms.GroupBox
    Friend WithEvents lv_QueryResults As System.Windows.Forms.ListView

End Class
