<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderMod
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrderMod))
        Dim EmptyBorder1 As FarPoint.Win.Input.EmptyBorder = New FarPoint.Win.Input.EmptyBorder
        Dim EmptyBorder2 As FarPoint.Win.Input.EmptyBorder = New FarPoint.Win.Input.EmptyBorder
        Dim EmptyBorder3 As FarPoint.Win.Input.EmptyBorder = New FarPoint.Win.Input.EmptyBorder
        Dim EmptyBorder4 As FarPoint.Win.Input.EmptyBorder = New FarPoint.Win.Input.EmptyBorder
        Me.TLP = New System.Windows.Forms.TableLayoutPanel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.lblDutyCategory = New System.Windows.Forms.Label
        Me.lblContractCode = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblReplyText = New System.Windows.Forms.Label
        Me.lblReplyImage = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.ipOrdQty = New FarPoint.Win.Input.FpInteger
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnInfo = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.btnLimit = New System.Windows.Forms.Button
        Me.ipOrdPrice = New FarPoint.Win.Input.FpDouble
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.ipNoDays = New FarPoint.Win.Input.FpInteger
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmbRetention = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblAssetCode = New System.Windows.Forms.Label
        Me.lblProdType = New System.Windows.Forms.Label
        Me.lblOrdType = New System.Windows.Forms.Label
        Me.lblTranType = New System.Windows.Forms.Label
        Me.ipProtPrice = New FarPoint.Win.Input.FpDouble
        Me.TLP.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TLP
        '
        Me.TLP.ColumnCount = 1
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP.Controls.Add(Me.Panel5, 0, 0)
        Me.TLP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP.Location = New System.Drawing.Point(0, 0)
        Me.TLP.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP.Name = "TLP"
        Me.TLP.RowCount = 2
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 128.0!))
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP.Size = New System.Drawing.Size(1128, 127)
        Me.TLP.TabIndex = 49
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.lblDutyCategory)
        Me.Panel5.Controls.Add(Me.lblContractCode)
        Me.Panel5.Controls.Add(Me.Label1)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Controls.Add(Me.lblClientCode)
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.Label5)
        Me.Panel5.Controls.Add(Me.lblReplyText)
        Me.Panel5.Controls.Add(Me.lblReplyImage)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Controls.Add(Me.Label17)
        Me.Panel5.Controls.Add(Me.ipOrdQty)
        Me.Panel5.Controls.Add(Me.Panel2)
        Me.Panel5.Controls.Add(Me.ipOrdPrice)
        Me.Panel5.Controls.Add(Me.Label8)
        Me.Panel5.Controls.Add(Me.Label13)
        Me.Panel5.Controls.Add(Me.Label12)
        Me.Panel5.Controls.Add(Me.cmbRetention)
        Me.Panel5.Controls.Add(Me.Label11)
        Me.Panel5.Controls.Add(Me.lblAssetCode)
        Me.Panel5.Controls.Add(Me.lblProdType)
        Me.Panel5.Controls.Add(Me.lblOrdType)
        Me.Panel5.Controls.Add(Me.lblTranType)
        Me.Panel5.Controls.Add(Me.ipProtPrice)
        Me.Panel5.Controls.Add(Me.ipNoDays)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1122, 122)
        Me.Panel5.TabIndex = 1
        '
        'lblDutyCategory
        '
        Me.lblDutyCategory.BackColor = System.Drawing.Color.White
        Me.lblDutyCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblDutyCategory.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDutyCategory.Location = New System.Drawing.Point(276, 60)
        Me.lblDutyCategory.Name = "lblDutyCategory"
        Me.lblDutyCategory.Size = New System.Drawing.Size(193, 21)
        Me.lblDutyCategory.TabIndex = 13
        Me.lblDutyCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblContractCode
        '
        Me.lblContractCode.BackColor = System.Drawing.Color.White
        Me.lblContractCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblContractCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblContractCode.Location = New System.Drawing.Point(379, 15)
        Me.lblContractCode.Name = "lblContractCode"
        Me.lblContractCode.Size = New System.Drawing.Size(255, 21)
        Me.lblContractCode.TabIndex = 5
        Me.lblContractCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(276, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Duty Category"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(379, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Contract Symbol"
        '
        'lblClientCode
        '
        Me.lblClientCode.BackColor = System.Drawing.Color.White
        Me.lblClientCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblClientCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblClientCode.Location = New System.Drawing.Point(4, 60)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.Size = New System.Drawing.Size(263, 21)
        Me.lblClientCode.TabIndex = 11
        Me.lblClientCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(3, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Client Code"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(631, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Order Type"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(7, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Asset Symbol"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.Location = New System.Drawing.Point(139, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Product Symbol"
        '
        'lblReplyText
        '
        Me.lblReplyText.BackColor = System.Drawing.Color.Ivory
        Me.lblReplyText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblReplyText.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReplyText.ForeColor = System.Drawing.Color.Blue
        Me.lblReplyText.Location = New System.Drawing.Point(25, 97)
        Me.lblReplyText.Name = "lblReplyText"
        Me.lblReplyText.Size = New System.Drawing.Size(1088, 19)
        Me.lblReplyText.TabIndex = 77
        Me.lblReplyText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblReplyImage
        '
        Me.lblReplyImage.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblReplyImage.BackColor = System.Drawing.Color.Ivory
        Me.lblReplyImage.Image = CType(resources.GetObject("lblReplyImage.Image"), System.Drawing.Image)
        Me.lblReplyImage.Location = New System.Drawing.Point(5, 97)
        Me.lblReplyImage.Name = "lblReplyImage"
        Me.lblReplyImage.Size = New System.Drawing.Size(21, 19)
        Me.lblReplyImage.TabIndex = 76
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(644, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Quantity"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label17.Location = New System.Drawing.Point(729, 43)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 13)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Type"
        '
        'ipOrdQty
        '
        Me.ipOrdQty.AlignHorz = FarPoint.Win.Input.HorizontalAlignment.Far
        Me.ipOrdQty.AllowClipboardKeys = True
        Me.ipOrdQty.AutoHeight = False
        Me.ipOrdQty.Border = CType(EmptyBorder1, FarPoint.Win.Input.IBorder)
        Me.ipOrdQty.ButtonMarginColor = System.Drawing.Color.Black
        Me.ipOrdQty.ButtonWidth = 15
        Me.ipOrdQty.EditModeCursorPosition = FarPoint.Win.Input.EditModeCursorPosition.Select
        Me.ipOrdQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ipOrdQty.Location = New System.Drawing.Point(644, 15)
        Me.ipOrdQty.MarginRight = 2
        Me.ipOrdQty.MarginTop = 3
        Me.ipOrdQty.MaxValue = 99999
        Me.ipOrdQty.MinValue = 0
        Me.ipOrdQty.Name = "ipOrdQty"
        Me.ipOrdQty.Size = New System.Drawing.Size(61, 20)
        Me.ipOrdQty.TabIndex = 7
        Me.ipOrdQty.Text = "0"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.btnInfo)
        Me.Panel2.Controls.Add(Me.btnRefresh)
        Me.Panel2.Controls.Add(Me.btnLimit)
        Me.Panel2.Location = New System.Drawing.Point(841, 8)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(287, 36)
        Me.Panel2.TabIndex = 75
        '
        'btnInfo
        '
        Me.btnInfo.BackColor = System.Drawing.SystemColors.Control
        Me.btnInfo.FlatAppearance.BorderColor = System.Drawing.Color.Goldenrod
        Me.btnInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnInfo.Location = New System.Drawing.Point(168, 7)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(108, 23)
        Me.btnInfo.TabIndex = 46
        Me.btnInfo.Text = "Show &Information"
        Me.btnInfo.UseVisualStyleBackColor = False
        Me.btnInfo.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.btnRefresh.FlatAppearance.BorderColor = System.Drawing.Color.Goldenrod
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnRefresh.Location = New System.Drawing.Point(96, 7)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(66, 23)
        Me.btnRefresh.TabIndex = 45
        Me.btnRefresh.Text = "&Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'btnLimit
        '
        Me.btnLimit.BackColor = System.Drawing.SystemColors.Control
        Me.btnLimit.FlatAppearance.BorderColor = System.Drawing.Color.Goldenrod
        Me.btnLimit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLimit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnLimit.Location = New System.Drawing.Point(14, 7)
        Me.btnLimit.Name = "btnLimit"
        Me.btnLimit.Size = New System.Drawing.Size(76, 23)
        Me.btnLimit.TabIndex = 44
        Me.btnLimit.Text = "&Submit"
        Me.btnLimit.UseVisualStyleBackColor = False
        '
        'ipOrdPrice
        '
        Me.ipOrdPrice.AlignHorz = FarPoint.Win.Input.HorizontalAlignment.Far
        Me.ipOrdPrice.AllowClipboardKeys = True
        Me.ipOrdPrice.AutoHeight = False
        Me.ipOrdPrice.Border = CType(EmptyBorder2, FarPoint.Win.Input.IBorder)
        Me.ipOrdPrice.ButtonMarginColor = System.Drawing.SystemColors.Control
        Me.ipOrdPrice.DecimalPlaces = 4
        Me.ipOrdPrice.DecimalSeparator = "."
        Me.ipOrdPrice.EditModeCursorPosition = FarPoint.Win.Input.EditModeCursorPosition.Select
        Me.ipOrdPrice.FixedPoint = True
        Me.ipOrdPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ipOrdPrice.Location = New System.Drawing.Point(715, 15)
        Me.ipOrdPrice.MarginRight = 2
        Me.ipOrdPrice.MarginTop = 3
        Me.ipOrdPrice.Name = "ipOrdPrice"
        Me.ipOrdPrice.NumberGroupSeparator = ","
        Me.ipOrdPrice.Size = New System.Drawing.Size(110, 21)
        Me.ipOrdPrice.TabIndex = 9
        Me.ipOrdPrice.Text = "0"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(715, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Price"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(799, 43)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 13)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "Trigger Price"
        '
        'ipNoDays
        '
        Me.ipNoDays.AlignHorz = FarPoint.Win.Input.HorizontalAlignment.Far
        Me.ipNoDays.AllowClipboardKeys = True
        Me.ipNoDays.AutoHeight = False
        Me.ipNoDays.Border = CType(EmptyBorder3, FarPoint.Win.Input.IBorder)
        Me.ipNoDays.ButtonMarginColor = System.Drawing.Color.Black
        Me.ipNoDays.ButtonWidth = 15
        Me.ipNoDays.EditModeCursorPosition = FarPoint.Win.Input.EditModeCursorPosition.Select
        Me.ipNoDays.Enabled = False
        Me.ipNoDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ipNoDays.Location = New System.Drawing.Point(562, 60)
        Me.ipNoDays.MarginRight = 2
        Me.ipNoDays.MarginTop = 3
        Me.ipNoDays.MaxValue = 999
        Me.ipNoDays.MinValue = 1
        Me.ipNoDays.Name = "ipNoDays"
        Me.ipNoDays.Size = New System.Drawing.Size(60, 20)
        Me.ipNoDays.TabIndex = 17
        Me.ipNoDays.Text = "1"
        Me.ipNoDays.Visible = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(562, 44)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 13)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Days"
        Me.Label12.Visible = False
        '
        'cmbRetention
        '
        Me.cmbRetention.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRetention.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbRetention.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cmbRetention.FormattingEnabled = True
        Me.cmbRetention.Items.AddRange(New Object() {"GFD", "GTC", "GTD"})
        Me.cmbRetention.Location = New System.Drawing.Point(478, 60)
        Me.cmbRetention.Name = "cmbRetention"
        Me.cmbRetention.Size = New System.Drawing.Size(144, 21)
        Me.cmbRetention.TabIndex = 15
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(478, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(85, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Retention"
        '
        'lblAssetCode
        '
        Me.lblAssetCode.BackColor = System.Drawing.Color.White
        Me.lblAssetCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblAssetCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblAssetCode.Location = New System.Drawing.Point(7, 15)
        Me.lblAssetCode.Name = "lblAssetCode"
        Me.lblAssetCode.Size = New System.Drawing.Size(122, 21)
        Me.lblAssetCode.TabIndex = 1
        Me.lblAssetCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProdType
        '
        Me.lblProdType.BackColor = System.Drawing.Color.White
        Me.lblProdType.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblProdType.Location = New System.Drawing.Point(139, 15)
        Me.lblProdType.Name = "lblProdType"
        Me.lblProdType.Size = New System.Drawing.Size(230, 21)
        Me.lblProdType.TabIndex = 3
        Me.lblProdType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOrdType
        '
        Me.lblOrdType.BackColor = System.Drawing.Color.White
        Me.lblOrdType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblOrdType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblOrdType.Location = New System.Drawing.Point(729, 59)
        Me.lblOrdType.Name = "lblOrdType"
        Me.lblOrdType.Size = New System.Drawing.Size(61, 21)
        Me.lblOrdType.TabIndex = 21
        Me.lblOrdType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTranType
        '
        Me.lblTranType.BackColor = System.Drawing.Color.White
        Me.lblTranType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblTranType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblTranType.Location = New System.Drawing.Point(631, 59)
        Me.lblTranType.Name = "lblTranType"
        Me.lblTranType.Size = New System.Drawing.Size(89, 21)
        Me.lblTranType.TabIndex = 19
        Me.lblTranType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ipProtPrice
        '
        Me.ipProtPrice.AlignHorz = FarPoint.Win.Input.HorizontalAlignment.Far
        Me.ipProtPrice.AllowClipboardKeys = True
        Me.ipProtPrice.AutoHeight = False
        Me.ipProtPrice.Border = CType(EmptyBorder4, FarPoint.Win.Input.IBorder)
        Me.ipProtPrice.ButtonMarginColor = System.Drawing.SystemColors.Control
        Me.ipProtPrice.DecimalPlaces = 4
        Me.ipProtPrice.DecimalSeparator = "."
        Me.ipProtPrice.EditModeCursorPosition = FarPoint.Win.Input.EditModeCursorPosition.Select
        Me.ipProtPrice.FixedPoint = True
        Me.ipProtPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ipProtPrice.Location = New System.Drawing.Point(799, 59)
        Me.ipProtPrice.MarginRight = 2
        Me.ipProtPrice.MarginTop = 3
        Me.ipProtPrice.Name = "ipProtPrice"
        Me.ipProtPrice.NumberGroupSeparator = ","
        Me.ipProtPrice.Size = New System.Drawing.Size(110, 21)
        Me.ipProtPrice.TabIndex = 23
        Me.ipProtPrice.Text = "0"
        '
        'frmOrderMod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MediumBlue
        Me.ClientSize = New System.Drawing.Size(1128, 127)
        Me.Controls.Add(Me.TLP)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmOrderMod"
        Me.Opacity = 0.9R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Order Entry"
        Me.TLP.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TLP As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents lblClientCode As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblReplyText As System.Windows.Forms.Label
    Friend WithEvents lblReplyImage As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ipOrdQty As FarPoint.Win.Input.FpInteger
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnLimit As System.Windows.Forms.Button
    Friend WithEvents ipOrdPrice As FarPoint.Win.Input.FpDouble
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ipNoDays As FarPoint.Win.Input.FpInteger
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbRetention As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblAssetCode As System.Windows.Forms.Label
    Friend WithEvents lblProdType As System.Windows.Forms.Label
    Friend WithEvents lblOrdType As System.Windows.Forms.Label
    Friend WithEvents lblTranType As System.Windows.Forms.Label
    Friend WithEvents ipProtPrice As FarPoint.Win.Input.FpDouble
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblContractCode As System.Windows.Forms.Label
    Friend WithEvents lblDutyCategory As System.Windows.Forms.Label
End Class
