<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGas
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGas))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtGasName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFormula = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFactor = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtShortName = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnPis001_Twa = New System.Windows.Forms.Button
        Me.btnPis001_Stel = New System.Windows.Forms.Button
        Me.btnPis001_2ndAlm = New System.Windows.Forms.Button
        Me.btnPis001_1stAlm = New System.Windows.Forms.Button
        Me.txtPis001_Twa = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtPis001_Stel = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtPis001_2ndAlm = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPis001_1stAlm = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnPis002_Twa = New System.Windows.Forms.Button
        Me.btnPis002_Stel = New System.Windows.Forms.Button
        Me.btnPis002_2ndAlm = New System.Windows.Forms.Button
        Me.btnPis002_1stAlm = New System.Windows.Forms.Button
        Me.txtPis002_Twa = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtPis002_Stel = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPis002_2ndAlm = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtPis002_1stAlm = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.IDOK = New System.Windows.Forms.Button
        Me.IDCANCEL = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtGasName
        '
        resources.ApplyResources(Me.txtGasName, "txtGasName")
        Me.txtGasName.Name = "txtGasName"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtFormula
        '
        resources.ApplyResources(Me.txtFormula, "txtFormula")
        Me.txtFormula.Name = "txtFormula"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtFactor
        '
        resources.ApplyResources(Me.txtFactor, "txtFactor")
        Me.txtFactor.Name = "txtFactor"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtShortName
        '
        resources.ApplyResources(Me.txtShortName, "txtShortName")
        Me.txtShortName.Name = "txtShortName"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnPis001_Twa)
        Me.GroupBox1.Controls.Add(Me.btnPis001_Stel)
        Me.GroupBox1.Controls.Add(Me.btnPis001_2ndAlm)
        Me.GroupBox1.Controls.Add(Me.btnPis001_1stAlm)
        Me.GroupBox1.Controls.Add(Me.txtPis001_Twa)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtPis001_Stel)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtPis001_2ndAlm)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtPis001_1stAlm)
        Me.GroupBox1.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnPis001_Twa
        '
        resources.ApplyResources(Me.btnPis001_Twa, "btnPis001_Twa")
        Me.btnPis001_Twa.Name = "btnPis001_Twa"
        Me.btnPis001_Twa.UseVisualStyleBackColor = True
        '
        'btnPis001_Stel
        '
        resources.ApplyResources(Me.btnPis001_Stel, "btnPis001_Stel")
        Me.btnPis001_Stel.Name = "btnPis001_Stel"
        Me.btnPis001_Stel.UseVisualStyleBackColor = True
        '
        'btnPis001_2ndAlm
        '
        resources.ApplyResources(Me.btnPis001_2ndAlm, "btnPis001_2ndAlm")
        Me.btnPis001_2ndAlm.Name = "btnPis001_2ndAlm"
        Me.btnPis001_2ndAlm.UseVisualStyleBackColor = True
        '
        'btnPis001_1stAlm
        '
        resources.ApplyResources(Me.btnPis001_1stAlm, "btnPis001_1stAlm")
        Me.btnPis001_1stAlm.Name = "btnPis001_1stAlm"
        Me.btnPis001_1stAlm.UseVisualStyleBackColor = True
        '
        'txtPis001_Twa
        '
        resources.ApplyResources(Me.txtPis001_Twa, "txtPis001_Twa")
        Me.txtPis001_Twa.Name = "txtPis001_Twa"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtPis001_Stel
        '
        resources.ApplyResources(Me.txtPis001_Stel, "txtPis001_Stel")
        Me.txtPis001_Stel.Name = "txtPis001_Stel"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtPis001_2ndAlm
        '
        resources.ApplyResources(Me.txtPis001_2ndAlm, "txtPis001_2ndAlm")
        Me.txtPis001_2ndAlm.Name = "txtPis001_2ndAlm"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtPis001_1stAlm
        '
        resources.ApplyResources(Me.txtPis001_1stAlm, "txtPis001_1stAlm")
        Me.txtPis001_1stAlm.Name = "txtPis001_1stAlm"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnPis002_Twa)
        Me.GroupBox2.Controls.Add(Me.btnPis002_Stel)
        Me.GroupBox2.Controls.Add(Me.btnPis002_2ndAlm)
        Me.GroupBox2.Controls.Add(Me.btnPis002_1stAlm)
        Me.GroupBox2.Controls.Add(Me.txtPis002_Twa)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtPis002_Stel)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtPis002_2ndAlm)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtPis002_1stAlm)
        Me.GroupBox2.Controls.Add(Me.Label12)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btnPis002_Twa
        '
        resources.ApplyResources(Me.btnPis002_Twa, "btnPis002_Twa")
        Me.btnPis002_Twa.Name = "btnPis002_Twa"
        Me.btnPis002_Twa.UseVisualStyleBackColor = True
        '
        'btnPis002_Stel
        '
        resources.ApplyResources(Me.btnPis002_Stel, "btnPis002_Stel")
        Me.btnPis002_Stel.Name = "btnPis002_Stel"
        Me.btnPis002_Stel.UseVisualStyleBackColor = True
        '
        'btnPis002_2ndAlm
        '
        resources.ApplyResources(Me.btnPis002_2ndAlm, "btnPis002_2ndAlm")
        Me.btnPis002_2ndAlm.Name = "btnPis002_2ndAlm"
        Me.btnPis002_2ndAlm.UseVisualStyleBackColor = True
        '
        'btnPis002_1stAlm
        '
        resources.ApplyResources(Me.btnPis002_1stAlm, "btnPis002_1stAlm")
        Me.btnPis002_1stAlm.Name = "btnPis002_1stAlm"
        Me.btnPis002_1stAlm.UseVisualStyleBackColor = True
        '
        'txtPis002_Twa
        '
        resources.ApplyResources(Me.txtPis002_Twa, "txtPis002_Twa")
        Me.txtPis002_Twa.Name = "txtPis002_Twa"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtPis002_Stel
        '
        resources.ApplyResources(Me.txtPis002_Stel, "txtPis002_Stel")
        Me.txtPis002_Stel.Name = "txtPis002_Stel"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtPis002_2ndAlm
        '
        resources.ApplyResources(Me.txtPis002_2ndAlm, "txtPis002_2ndAlm")
        Me.txtPis002_2ndAlm.Name = "txtPis002_2ndAlm"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtPis002_1stAlm
        '
        resources.ApplyResources(Me.txtPis002_1stAlm, "txtPis002_1stAlm")
        Me.txtPis002_1stAlm.Name = "txtPis002_1stAlm"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'IDOK
        '
        resources.ApplyResources(Me.IDOK, "IDOK")
        Me.IDOK.Name = "IDOK"
        Me.IDOK.UseVisualStyleBackColor = True
        '
        'IDCANCEL
        '
        Me.IDCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.IDCANCEL, "IDCANCEL")
        Me.IDCANCEL.Name = "IDCANCEL"
        Me.IDCANCEL.UseVisualStyleBackColor = True
        '
        'frmGas
        '
        Me.AcceptButton = Me.IDOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.IDCANCEL
        Me.ControlBox = False
        Me.Controls.Add(Me.IDCANCEL)
        Me.Controls.Add(Me.IDOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtShortName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtFactor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFormula)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtGasName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmGas"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtGasName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFactor As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtShortName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtPis001_2ndAlm As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPis001_1stAlm As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPis001_Twa As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPis001_Stel As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtPis002_Twa As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPis002_Stel As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPis002_2ndAlm As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPis002_1stAlm As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents IDOK As System.Windows.Forms.Button
    Friend WithEvents IDCANCEL As System.Windows.Forms.Button
    Friend WithEvents btnPis001_Twa As System.Windows.Forms.Button
    Friend WithEvents btnPis001_Stel As System.Windows.Forms.Button
    Friend WithEvents btnPis001_2ndAlm As System.Windows.Forms.Button
    Friend WithEvents btnPis001_1stAlm As System.Windows.Forms.Button
    Friend WithEvents btnPis002_Twa As System.Windows.Forms.Button
    Friend WithEvents btnPis002_Stel As System.Windows.Forms.Button
    Friend WithEvents btnPis002_2ndAlm As System.Windows.Forms.Button
    Friend WithEvents btnPis002_1stAlm As System.Windows.Forms.Button
End Class
