<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cntnTop = New System.Windows.Forms.SplitContainer
        Me.btnDetectorOff = New System.Windows.Forms.Button
        Me.btnEraseFlash = New System.Windows.Forms.Button
        Me.chkEditUsual = New System.Windows.Forms.CheckBox
        Me.btnPUL = New System.Windows.Forms.Button
        Me.btnPXL = New System.Windows.Forms.Button
        Me.btnPGL = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnUpload = New System.Windows.Forms.Button
        Me.btnDownload = New System.Windows.Forms.Button
        Me.pnlDataVersion = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDataVersion = New System.Windows.Forms.TextBox
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.cntnLeft = New System.Windows.Forms.SplitContainer
        Me.gridGasTable = New System.Windows.Forms.DataGridView
        Me.STATUS = New System.Windows.Forms.DataGridViewImageColumn
        Me.GAS_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FORMULA = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FACTOR = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SHORT_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PPB_ALARM1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PPB_ALARM2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PPB_STEL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PPB_TWA = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PPM_ALARM1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PPM_ALARM2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PPM_STEL = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PPM_TWA = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Upload = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.cntnRight = New System.Windows.Forms.SplitContainer
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.gridUsual = New System.Windows.Forms.DataGridView
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblCommStat = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblItemCnt = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblErrCnt = New System.Windows.Forms.ToolStripStatusLabel
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn
        Me.tmrCommStat = New System.Windows.Forms.Timer(Me.components)
        Me.cntnTop.Panel1.SuspendLayout()
        Me.cntnTop.Panel2.SuspendLayout()
        Me.cntnTop.SuspendLayout()
        Me.pnlDataVersion.SuspendLayout()
        Me.cntnLeft.Panel1.SuspendLayout()
        Me.cntnLeft.Panel2.SuspendLayout()
        Me.cntnLeft.SuspendLayout()
        CType(Me.gridGasTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.cntnRight.Panel1.SuspendLayout()
        Me.cntnRight.Panel2.SuspendLayout()
        Me.cntnRight.SuspendLayout()
        CType(Me.gridUsual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cntnTop
        '
        resources.ApplyResources(Me.cntnTop, "cntnTop")
        Me.cntnTop.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.cntnTop.Name = "cntnTop"
        '
        'cntnTop.Panel1
        '
        Me.cntnTop.Panel1.Controls.Add(Me.btnDetectorOff)
        Me.cntnTop.Panel1.Controls.Add(Me.btnEraseFlash)
        Me.cntnTop.Panel1.Controls.Add(Me.chkEditUsual)
        Me.cntnTop.Panel1.Controls.Add(Me.btnPUL)
        Me.cntnTop.Panel1.Controls.Add(Me.btnPXL)
        Me.cntnTop.Panel1.Controls.Add(Me.btnPGL)
        Me.cntnTop.Panel1.Controls.Add(Me.btnExport)
        Me.cntnTop.Panel1.Controls.Add(Me.btnImport)
        Me.cntnTop.Panel1.Controls.Add(Me.btnUpload)
        Me.cntnTop.Panel1.Controls.Add(Me.btnDownload)
        Me.cntnTop.Panel1.Controls.Add(Me.pnlDataVersion)
        '
        'cntnTop.Panel2
        '
        Me.cntnTop.Panel2.Controls.Add(Me.chkAll)
        Me.cntnTop.Panel2.Controls.Add(Me.cntnLeft)
        Me.cntnTop.Panel2.Controls.Add(Me.StatusStrip1)
        Me.cntnTop.TabStop = False
        '
        'btnDetectorOff
        '
        resources.ApplyResources(Me.btnDetectorOff, "btnDetectorOff")
        Me.btnDetectorOff.Name = "btnDetectorOff"
        Me.btnDetectorOff.UseVisualStyleBackColor = True
        '
        'btnEraseFlash
        '
        resources.ApplyResources(Me.btnEraseFlash, "btnEraseFlash")
        Me.btnEraseFlash.Name = "btnEraseFlash"
        Me.btnEraseFlash.UseVisualStyleBackColor = True
        '
        'chkEditUsual
        '
        resources.ApplyResources(Me.chkEditUsual, "chkEditUsual")
        Me.chkEditUsual.Name = "chkEditUsual"
        Me.chkEditUsual.UseVisualStyleBackColor = True
        '
        'btnPUL
        '
        resources.ApplyResources(Me.btnPUL, "btnPUL")
        Me.btnPUL.Name = "btnPUL"
        Me.btnPUL.UseVisualStyleBackColor = False
        '
        'btnPXL
        '
        resources.ApplyResources(Me.btnPXL, "btnPXL")
        Me.btnPXL.Name = "btnPXL"
        Me.btnPXL.UseVisualStyleBackColor = False
        '
        'btnPGL
        '
        Me.btnPGL.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.btnPGL, "btnPGL")
        Me.btnPGL.Name = "btnPGL"
        Me.btnPGL.UseVisualStyleBackColor = False
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Image = My.Resources.Resources.Export
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Image = My.Resources.Resources.Import
        Me.btnImport.Name = "btnImport"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnUpload
        '
        resources.ApplyResources(Me.btnUpload, "btnUpload")
        Me.btnUpload.Image = My.Resources.Resources.Upload
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.UseVisualStyleBackColor = True
        '
        'btnDownload
        '
        resources.ApplyResources(Me.btnDownload, "btnDownload")
        Me.btnDownload.Image = My.Resources.Resources.Download
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'pnlDataVersion
        '
        Me.pnlDataVersion.Controls.Add(Me.Label2)
        Me.pnlDataVersion.Controls.Add(Me.txtDataVersion)
        resources.ApplyResources(Me.pnlDataVersion, "pnlDataVersion")
        Me.pnlDataVersion.Name = "pnlDataVersion"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtDataVersion
        '
        resources.ApplyResources(Me.txtDataVersion, "txtDataVersion")
        Me.txtDataVersion.Name = "txtDataVersion"
        '
        'chkAll
        '
        resources.ApplyResources(Me.chkAll, "chkAll")
        Me.chkAll.Name = "chkAll"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'cntnLeft
        '
        Me.cntnLeft.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.cntnLeft, "cntnLeft")
        Me.cntnLeft.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.cntnLeft.Name = "cntnLeft"
        '
        'cntnLeft.Panel1
        '
        Me.cntnLeft.Panel1.Controls.Add(Me.gridGasTable)
        '
        'cntnLeft.Panel2
        '
        Me.cntnLeft.Panel2.Controls.Add(Me.cntnRight)
        '
        'gridGasTable
        '
        Me.gridGasTable.AllowUserToAddRows = False
        Me.gridGasTable.AllowUserToDeleteRows = False
        Me.gridGasTable.AllowUserToResizeRows = False
        resources.ApplyResources(Me.gridGasTable, "gridGasTable")
        Me.gridGasTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.gridGasTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.STATUS, Me.GAS_NAME, Me.FORMULA, Me.FACTOR, Me.SHORT_NAME, Me.PPB_ALARM1, Me.PPB_ALARM2, Me.PPB_STEL, Me.PPB_TWA, Me.PPM_ALARM1, Me.PPM_ALARM2, Me.PPM_STEL, Me.PPM_TWA, Me.Upload})
        Me.gridGasTable.ContextMenuStrip = Me.ContextMenuStrip1
        Me.gridGasTable.Name = "gridGasTable"
        Me.gridGasTable.ReadOnly = True
        Me.gridGasTable.RowTemplate.Height = 21
        Me.gridGasTable.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'STATUS
        '
        Me.STATUS.Frozen = True
        resources.ApplyResources(Me.STATUS, "STATUS")
        Me.STATUS.Image = CType(resources.GetObject("STATUS.Image"), System.Drawing.Image)
        Me.STATUS.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.STATUS.Name = "STATUS"
        Me.STATUS.ReadOnly = True
        Me.STATUS.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'GAS_NAME
        '
        Me.GAS_NAME.DividerWidth = 1
        Me.GAS_NAME.Frozen = True
        resources.ApplyResources(Me.GAS_NAME, "GAS_NAME")
        Me.GAS_NAME.MaxInputLength = 48
        Me.GAS_NAME.Name = "GAS_NAME"
        Me.GAS_NAME.ReadOnly = True
        '
        'FORMULA
        '
        resources.ApplyResources(Me.FORMULA, "FORMULA")
        Me.FORMULA.MaxInputLength = 10
        Me.FORMULA.Name = "FORMULA"
        Me.FORMULA.ReadOnly = True
        '
        'FACTOR
        '
        resources.ApplyResources(Me.FACTOR, "FACTOR")
        Me.FACTOR.MaxInputLength = 5
        Me.FACTOR.Name = "FACTOR"
        Me.FACTOR.ReadOnly = True
        '
        'SHORT_NAME
        '
        resources.ApplyResources(Me.SHORT_NAME, "SHORT_NAME")
        Me.SHORT_NAME.MaxInputLength = 3
        Me.SHORT_NAME.Name = "SHORT_NAME"
        Me.SHORT_NAME.ReadOnly = True
        '
        'PPB_ALARM1
        '
        resources.ApplyResources(Me.PPB_ALARM1, "PPB_ALARM1")
        Me.PPB_ALARM1.MaxInputLength = 5
        Me.PPB_ALARM1.Name = "PPB_ALARM1"
        Me.PPB_ALARM1.ReadOnly = True
        Me.PPB_ALARM1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PPB_ALARM2
        '
        resources.ApplyResources(Me.PPB_ALARM2, "PPB_ALARM2")
        Me.PPB_ALARM2.MaxInputLength = 5
        Me.PPB_ALARM2.Name = "PPB_ALARM2"
        Me.PPB_ALARM2.ReadOnly = True
        Me.PPB_ALARM2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PPB_STEL
        '
        resources.ApplyResources(Me.PPB_STEL, "PPB_STEL")
        Me.PPB_STEL.MaxInputLength = 5
        Me.PPB_STEL.Name = "PPB_STEL"
        Me.PPB_STEL.ReadOnly = True
        Me.PPB_STEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PPB_TWA
        '
        resources.ApplyResources(Me.PPB_TWA, "PPB_TWA")
        Me.PPB_TWA.MaxInputLength = 5
        Me.PPB_TWA.Name = "PPB_TWA"
        Me.PPB_TWA.ReadOnly = True
        Me.PPB_TWA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PPM_ALARM1
        '
        resources.ApplyResources(Me.PPM_ALARM1, "PPM_ALARM1")
        Me.PPM_ALARM1.MaxInputLength = 5
        Me.PPM_ALARM1.Name = "PPM_ALARM1"
        Me.PPM_ALARM1.ReadOnly = True
        Me.PPM_ALARM1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PPM_ALARM2
        '
        resources.ApplyResources(Me.PPM_ALARM2, "PPM_ALARM2")
        Me.PPM_ALARM2.MaxInputLength = 5
        Me.PPM_ALARM2.Name = "PPM_ALARM2"
        Me.PPM_ALARM2.ReadOnly = True
        Me.PPM_ALARM2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PPM_STEL
        '
        resources.ApplyResources(Me.PPM_STEL, "PPM_STEL")
        Me.PPM_STEL.MaxInputLength = 5
        Me.PPM_STEL.Name = "PPM_STEL"
        Me.PPM_STEL.ReadOnly = True
        Me.PPM_STEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PPM_TWA
        '
        resources.ApplyResources(Me.PPM_TWA, "PPM_TWA")
        Me.PPM_TWA.MaxInputLength = 5
        Me.PPM_TWA.Name = "PPM_TWA"
        Me.PPM_TWA.ReadOnly = True
        Me.PPM_TWA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Upload
        '
        resources.ApplyResources(Me.Upload, "Upload")
        Me.Upload.Name = "Upload"
        Me.Upload.ReadOnly = True
        Me.Upload.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Upload.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit, Me.mnuDelete, Me.mnuDefault})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        resources.ApplyResources(Me.mnuEdit, "mnuEdit")
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        resources.ApplyResources(Me.mnuDelete, "mnuDelete")
        '
        'mnuDefault
        '
        Me.mnuDefault.Name = "mnuDefault"
        resources.ApplyResources(Me.mnuDefault, "mnuDefault")
        '
        'cntnRight
        '
        resources.ApplyResources(Me.cntnRight, "cntnRight")
        Me.cntnRight.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.cntnRight.Name = "cntnRight"
        '
        'cntnRight.Panel1
        '
        Me.cntnRight.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.cntnRight.Panel1.Controls.Add(Me.btnDown)
        Me.cntnRight.Panel1.Controls.Add(Me.btnUp)
        Me.cntnRight.Panel1.Controls.Add(Me.btnRemove)
        Me.cntnRight.Panel1.Controls.Add(Me.btnAdd)
        Me.cntnRight.Panel1.Controls.Add(Me.Label1)
        '
        'cntnRight.Panel2
        '
        Me.cntnRight.Panel2.Controls.Add(Me.gridUsual)
        '
        'btnDown
        '
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.Image = My.Resources.Resources.Down
        Me.btnDown.Name = "btnDown"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.Image = My.Resources.Resources.Up
        Me.btnUp.Name = "btnUp"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.Image = My.Resources.Resources.Left
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Image = My.Resources.Resources.Right
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'gridUsual
        '
        Me.gridUsual.AllowUserToAddRows = False
        Me.gridUsual.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.gridUsual, "gridUsual")
        Me.gridUsual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.gridUsual.Name = "gridUsual"
        Me.gridUsual.ReadOnly = True
        Me.gridUsual.RowTemplate.Height = 21
        Me.gridUsual.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblCommStat, Me.lblItemCnt, Me.lblErrCnt})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'lblCommStat
        '
        resources.ApplyResources(Me.lblCommStat, "lblCommStat")
        Me.lblCommStat.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblCommStat.Name = "lblCommStat"
        '
        'lblItemCnt
        '
        resources.ApplyResources(Me.lblItemCnt, "lblItemCnt")
        Me.lblItemCnt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblItemCnt.Name = "lblItemCnt"
        '
        'lblErrCnt
        '
        resources.ApplyResources(Me.lblErrCnt, "lblErrCnt")
        Me.lblErrCnt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblErrCnt.Name = "lblErrCnt"
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.Frozen = True
        resources.ApplyResources(Me.DataGridViewImageColumn1, "DataGridViewImageColumn1")
        Me.DataGridViewImageColumn1.Image = My.Resources.Resources.Import
        Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.ReadOnly = True
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'tmrCommStat
        '
        Me.tmrCommStat.Enabled = True
        Me.tmrCommStat.Interval = 50
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cntnTop)
        Me.Name = "frmMain"
        Me.cntnTop.Panel1.ResumeLayout(False)
        Me.cntnTop.Panel1.PerformLayout()
        Me.cntnTop.Panel2.ResumeLayout(False)
        Me.cntnTop.Panel2.PerformLayout()
        Me.cntnTop.ResumeLayout(False)
        Me.pnlDataVersion.ResumeLayout(False)
        Me.pnlDataVersion.PerformLayout()
        Me.cntnLeft.Panel1.ResumeLayout(False)
        Me.cntnLeft.Panel2.ResumeLayout(False)
        Me.cntnLeft.ResumeLayout(False)
        CType(Me.gridGasTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.cntnRight.Panel1.ResumeLayout(False)
        Me.cntnRight.Panel2.ResumeLayout(False)
        Me.cntnRight.ResumeLayout(False)
        CType(Me.gridUsual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cntnTop As System.Windows.Forms.SplitContainer
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents cntnLeft As System.Windows.Forms.SplitContainer
    Friend WithEvents gridGasTable As System.Windows.Forms.DataGridView
    Friend WithEvents cntnRight As System.Windows.Forms.SplitContainer
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents chkEditUsual As System.Windows.Forms.CheckBox
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblErrCnt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents gridUsual As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDefault As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEraseFlash As System.Windows.Forms.Button
    Friend WithEvents btnDetectorOff As System.Windows.Forms.Button
    Friend WithEvents lblItemCnt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblCommStat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmrCommStat As System.Windows.Forms.Timer
    Friend WithEvents STATUS As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents GAS_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FORMULA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FACTOR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SHORT_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPB_ALARM1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPB_ALARM2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPB_STEL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPB_TWA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPM_ALARM1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPM_ALARM2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPM_STEL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPM_TWA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Upload As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDataVersion As System.Windows.Forms.TextBox
    Friend WithEvents pnlDataVersion As System.Windows.Forms.Panel
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnPGL As System.Windows.Forms.Button
    Friend WithEvents btnPUL As System.Windows.Forms.Button
    Friend WithEvents btnPXL As System.Windows.Forms.Button

End Class
