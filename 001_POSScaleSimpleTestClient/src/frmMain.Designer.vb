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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.lopMaskContent = New System.Windows.Forms.TableLayoutPanel()
        Me.GetEnabled = New System.Windows.Forms.Button()
        Me.GetClaimed = New System.Windows.Forms.Button()
        Me.cmdClaim = New System.Windows.Forms.Button()
        Me.cmdSetEnabled = New System.Windows.Forms.Button()
        Me.cmdDisable = New System.Windows.Forms.Button()
        Me.cmdRelease = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdCheckHealth = New System.Windows.Forms.Button()
        Me.cmdQueryCaps = New System.Windows.Forms.Button()
        Me.cmdReadWeight = New System.Windows.Forms.Button()
        Me.cmdSetZero = New System.Windows.Forms.Button()
        Me.tabExtendedOperations = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.txtStringDataOut = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtIntDataOut = New System.Windows.Forms.TextBox()
        Me.txtCommandNumber = New System.Windows.Forms.TextBox()
        Me.txtStringDataIn = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIntDataIn = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdDirectIO = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SetUnitPriceWithWeightUnit = New System.Windows.Forms.Button()
        Me.SetSpecialTare = New System.Windows.Forms.Button()
        Me.SetTarePriority = New System.Windows.Forms.Button()
        Me.SetPriceCalculationMode = New System.Windows.Forms.Button()
        Me.txtTareWeight = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdSetTareWeight = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtUnitPrice = New System.Windows.Forms.TextBox()
        Me.cmdSetUnitPrice = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GetHealthText = New System.Windows.Forms.Button()
        Me.GetMaxDisplayTextChars = New System.Windows.Forms.Button()
        Me.GetMaximumWeight = New System.Windows.Forms.Button()
        Me.GetMinimumWeight = New System.Windows.Forms.Button()
        Me.GetState = New System.Windows.Forms.Button()
        Me.getWeightUnit = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.CapTarePriority = New System.Windows.Forms.Button()
        Me.CapSpecialTare = New System.Windows.Forms.Button()
        Me.CapSetUnitPriceWithWeightUnit = New System.Windows.Forms.Button()
        Me.CapSetPriceCalculationMode = New System.Windows.Forms.Button()
        Me.CapReadLiveWeightWithTare = New System.Windows.Forms.Button()
        Me.CapFreezeValue = New System.Windows.Forms.Button()
        Me.CapZeroScale = New System.Windows.Forms.Button()
        Me.CapTareWeight = New System.Windows.Forms.Button()
        Me.capPriceCalculating = New System.Windows.Forms.Button()
        Me.capDisplayText = New System.Windows.Forms.Button()
        Me.capDisplay = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.txtDisplayText = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdSetDisplayText = New System.Windows.Forms.Button()
        Me.cmdReadSalesPrice = New System.Windows.Forms.Button()
        Me.cmdLiveWeight = New System.Windows.Forms.Button()
        Me.GetTare = New System.Windows.Forms.Button()
        Me.getUnitPrice = New System.Windows.Forms.Button()
        Me.ucOposCtrl = New AxOposPOSScaleLib.AxOPOSPOSScale()
        Me.readLiveWeightWithTare = New System.Windows.Forms.Button()
        Me.DoPriceCalculating = New System.Windows.Forms.Button()
        Me.zeroValid = New System.Windows.Forms.Button()
        Me.freezeValue = New System.Windows.Forms.Button()
        Me.setAsyncMode = New System.Windows.Forms.Button()
        Me.SelectDevice = New System.Windows.Forms.ListBox()
        Me.lblLastResult = New System.Windows.Forms.Label()
        Me.txtLastResult = New System.Windows.Forms.TextBox()
        Me.lblControlVersion = New System.Windows.Forms.Label()
        Me.txtControlVersion = New System.Windows.Forms.TextBox()
        Me.lblControlDescription = New System.Windows.Forms.Label()
        Me.txtControlDescription = New System.Windows.Forms.TextBox()
        Me.lblServiceVersion = New System.Windows.Forms.Label()
        Me.txtServiceVersion = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtServiceDescription = New System.Windows.Forms.TextBox()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.lvProperties = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.lopMaskContent.SuspendLayout()
        Me.tabExtendedOperations.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.ucOposCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOpen
        '
        Me.cmdOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdOpen.Location = New System.Drawing.Point(3, 3)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(105, 24)
        Me.cmdOpen.TabIndex = 1
        Me.cmdOpen.Text = "Open"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'lopMaskContent
        '
        Me.lopMaskContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lopMaskContent.ColumnCount = 6
        Me.lopMaskContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.lopMaskContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.26457!))
        Me.lopMaskContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.91928!))
        Me.lopMaskContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.lopMaskContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.lopMaskContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.lopMaskContent.Controls.Add(Me.GetEnabled, 1, 3)
        Me.lopMaskContent.Controls.Add(Me.GetClaimed, 0, 3)
        Me.lopMaskContent.Controls.Add(Me.cmdOpen, 0, 0)
        Me.lopMaskContent.Controls.Add(Me.cmdClaim, 0, 1)
        Me.lopMaskContent.Controls.Add(Me.cmdSetEnabled, 0, 2)
        Me.lopMaskContent.Controls.Add(Me.cmdDisable, 1, 0)
        Me.lopMaskContent.Controls.Add(Me.cmdRelease, 1, 1)
        Me.lopMaskContent.Controls.Add(Me.cmdClose, 1, 2)
        Me.lopMaskContent.Controls.Add(Me.cmdCheckHealth, 2, 1)
        Me.lopMaskContent.Controls.Add(Me.cmdQueryCaps, 2, 2)
        Me.lopMaskContent.Controls.Add(Me.cmdReadWeight, 2, 0)
        Me.lopMaskContent.Controls.Add(Me.cmdSetZero, 2, 3)
        Me.lopMaskContent.Controls.Add(Me.tabExtendedOperations, 3, 0)
        Me.lopMaskContent.Controls.Add(Me.cmdReadSalesPrice, 2, 4)
        Me.lopMaskContent.Controls.Add(Me.cmdLiveWeight, 2, 5)
        Me.lopMaskContent.Controls.Add(Me.ucOposCtrl, 1, 4)
        Me.lopMaskContent.Controls.Add(Me.zeroValid, 0, 7)
        Me.lopMaskContent.Controls.Add(Me.setAsyncMode, 0, 5)
        Me.lopMaskContent.Controls.Add(Me.readLiveWeightWithTare, 2, 6)
        Me.lopMaskContent.Controls.Add(Me.DoPriceCalculating, 2, 7)
        Me.lopMaskContent.Controls.Add(Me.freezeValue, 0, 6)
        Me.lopMaskContent.Location = New System.Drawing.Point(10, 151)
        Me.lopMaskContent.Name = "lopMaskContent"
        Me.lopMaskContent.RowCount = 9
        Me.lopMaskContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.lopMaskContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.lopMaskContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.lopMaskContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.lopMaskContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.lopMaskContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.lopMaskContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.lopMaskContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.lopMaskContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.lopMaskContent.Size = New System.Drawing.Size(669, 238)
        Me.lopMaskContent.TabIndex = 2
        '
        'GetEnabled
        '
        Me.GetEnabled.Location = New System.Drawing.Point(114, 93)
        Me.GetEnabled.Name = "GetEnabled"
        Me.GetEnabled.Size = New System.Drawing.Size(105, 24)
        Me.GetEnabled.TabIndex = 26
        Me.GetEnabled.Text = "GetEnabled"
        Me.GetEnabled.UseVisualStyleBackColor = True
        '
        'GetClaimed
        '
        Me.GetClaimed.Location = New System.Drawing.Point(3, 93)
        Me.GetClaimed.Name = "GetClaimed"
        Me.GetClaimed.Size = New System.Drawing.Size(105, 24)
        Me.GetClaimed.TabIndex = 25
        Me.GetClaimed.Text = "GetClaimed"
        Me.GetClaimed.UseVisualStyleBackColor = True
        '
        'cmdClaim
        '
        Me.cmdClaim.Location = New System.Drawing.Point(3, 33)
        Me.cmdClaim.Name = "cmdClaim"
        Me.cmdClaim.Size = New System.Drawing.Size(105, 24)
        Me.cmdClaim.TabIndex = 2
        Me.cmdClaim.Text = "Claim"
        Me.cmdClaim.UseVisualStyleBackColor = True
        '
        'cmdSetEnabled
        '
        Me.cmdSetEnabled.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSetEnabled.Location = New System.Drawing.Point(3, 63)
        Me.cmdSetEnabled.Name = "cmdSetEnabled"
        Me.cmdSetEnabled.Size = New System.Drawing.Size(105, 24)
        Me.cmdSetEnabled.TabIndex = 3
        Me.cmdSetEnabled.Text = "Enable"
        Me.cmdSetEnabled.UseVisualStyleBackColor = True
        '
        'cmdDisable
        '
        Me.cmdDisable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdDisable.Location = New System.Drawing.Point(114, 3)
        Me.cmdDisable.Name = "cmdDisable"
        Me.cmdDisable.Size = New System.Drawing.Size(109, 24)
        Me.cmdDisable.TabIndex = 4
        Me.cmdDisable.Text = "Disable"
        Me.cmdDisable.UseVisualStyleBackColor = True
        '
        'cmdRelease
        '
        Me.cmdRelease.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdRelease.Location = New System.Drawing.Point(114, 33)
        Me.cmdRelease.Name = "cmdRelease"
        Me.cmdRelease.Size = New System.Drawing.Size(109, 24)
        Me.cmdRelease.TabIndex = 5
        Me.cmdRelease.Text = "Release"
        Me.cmdRelease.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdClose.Location = New System.Drawing.Point(114, 63)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(109, 24)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdCheckHealth
        '
        Me.cmdCheckHealth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCheckHealth.Location = New System.Drawing.Point(229, 33)
        Me.cmdCheckHealth.Name = "cmdCheckHealth"
        Me.cmdCheckHealth.Size = New System.Drawing.Size(100, 24)
        Me.cmdCheckHealth.TabIndex = 8
        Me.cmdCheckHealth.Text = "Check Health"
        Me.cmdCheckHealth.UseVisualStyleBackColor = True
        '
        'cmdQueryCaps
        '
        Me.cmdQueryCaps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdQueryCaps.Location = New System.Drawing.Point(229, 63)
        Me.cmdQueryCaps.Name = "cmdQueryCaps"
        Me.cmdQueryCaps.Size = New System.Drawing.Size(100, 24)
        Me.cmdQueryCaps.TabIndex = 9
        Me.cmdQueryCaps.Text = "fill caps list"
        Me.cmdQueryCaps.UseVisualStyleBackColor = True
        '
        'cmdReadWeight
        '
        Me.cmdReadWeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdReadWeight.Location = New System.Drawing.Point(229, 3)
        Me.cmdReadWeight.Name = "cmdReadWeight"
        Me.cmdReadWeight.Size = New System.Drawing.Size(100, 24)
        Me.cmdReadWeight.TabIndex = 10
        Me.cmdReadWeight.Text = "Read Weight"
        Me.cmdReadWeight.UseVisualStyleBackColor = True
        '
        'cmdSetZero
        '
        Me.cmdSetZero.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSetZero.Location = New System.Drawing.Point(229, 93)
        Me.cmdSetZero.Name = "cmdSetZero"
        Me.cmdSetZero.Size = New System.Drawing.Size(100, 24)
        Me.cmdSetZero.TabIndex = 14
        Me.cmdSetZero.Text = "Set zero"
        Me.cmdSetZero.UseVisualStyleBackColor = True
        '
        'tabExtendedOperations
        '
        Me.lopMaskContent.SetColumnSpan(Me.tabExtendedOperations, 3)
        Me.tabExtendedOperations.Controls.Add(Me.TabPage1)
        Me.tabExtendedOperations.Controls.Add(Me.TabPage2)
        Me.tabExtendedOperations.Controls.Add(Me.TabPage4)
        Me.tabExtendedOperations.Controls.Add(Me.TabPage5)
        Me.tabExtendedOperations.Controls.Add(Me.TabPage3)
        Me.tabExtendedOperations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabExtendedOperations.Location = New System.Drawing.Point(335, 3)
        Me.tabExtendedOperations.Name = "tabExtendedOperations"
        Me.lopMaskContent.SetRowSpan(Me.tabExtendedOperations, 8)
        Me.tabExtendedOperations.SelectedIndex = 0
        Me.tabExtendedOperations.Size = New System.Drawing.Size(331, 234)
        Me.tabExtendedOperations.TabIndex = 17
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtStringDataOut)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtIntDataOut)
        Me.TabPage1.Controls.Add(Me.txtCommandNumber)
        Me.TabPage1.Controls.Add(Me.txtStringDataIn)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtIntDataIn)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.cmdDirectIO)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(323, 208)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Direct IO"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtStringDataOut
        '
        Me.txtStringDataOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStringDataOut.Location = New System.Drawing.Point(85, 114)
        Me.txtStringDataOut.Name = "txtStringDataOut"
        Me.txtStringDataOut.Size = New System.Drawing.Size(231, 20)
        Me.txtStringDataOut.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Command"
        '
        'txtIntDataOut
        '
        Me.txtIntDataOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIntDataOut.Location = New System.Drawing.Point(85, 88)
        Me.txtIntDataOut.Name = "txtIntDataOut"
        Me.txtIntDataOut.Size = New System.Drawing.Size(231, 20)
        Me.txtIntDataOut.TabIndex = 8
        '
        'txtCommandNumber
        '
        Me.txtCommandNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCommandNumber.Location = New System.Drawing.Point(85, 5)
        Me.txtCommandNumber.Name = "txtCommandNumber"
        Me.txtCommandNumber.Size = New System.Drawing.Size(231, 20)
        Me.txtCommandNumber.TabIndex = 1
        '
        'txtStringDataIn
        '
        Me.txtStringDataIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStringDataIn.Location = New System.Drawing.Point(85, 60)
        Me.txtStringDataIn.Name = "txtStringDataIn"
        Me.txtStringDataIn.Size = New System.Drawing.Size(231, 20)
        Me.txtStringDataIn.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Int-Data In"
        '
        'txtIntDataIn
        '
        Me.txtIntDataIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIntDataIn.Location = New System.Drawing.Point(85, 32)
        Me.txtIntDataIn.Name = "txtIntDataIn"
        Me.txtIntDataIn.Size = New System.Drawing.Size(231, 20)
        Me.txtIntDataIn.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "String-Data In"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 118)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "String-Data Out"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 91)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Int-Data Out"
        '
        'cmdDirectIO
        '
        Me.cmdDirectIO.Location = New System.Drawing.Point(85, 150)
        Me.cmdDirectIO.Name = "cmdDirectIO"
        Me.cmdDirectIO.Size = New System.Drawing.Size(105, 24)
        Me.cmdDirectIO.TabIndex = 11
        Me.cmdDirectIO.Text = "Direct IO"
        Me.cmdDirectIO.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SetUnitPriceWithWeightUnit)
        Me.TabPage2.Controls.Add(Me.SetSpecialTare)
        Me.TabPage2.Controls.Add(Me.SetTarePriority)
        Me.TabPage2.Controls.Add(Me.SetPriceCalculationMode)
        Me.TabPage2.Controls.Add(Me.txtTareWeight)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.cmdSetTareWeight)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.txtUnitPrice)
        Me.TabPage2.Controls.Add(Me.cmdSetUnitPrice)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(323, 208)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Set"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SetUnitPriceWithWeightUnit
        '
        Me.SetUnitPriceWithWeightUnit.Location = New System.Drawing.Point(10, 85)
        Me.SetUnitPriceWithWeightUnit.Name = "SetUnitPriceWithWeightUnit"
        Me.SetUnitPriceWithWeightUnit.Size = New System.Drawing.Size(155, 23)
        Me.SetUnitPriceWithWeightUnit.TabIndex = 24
        Me.SetUnitPriceWithWeightUnit.Text = "SetUnitPriceWithWeightUnit"
        Me.SetUnitPriceWithWeightUnit.UseVisualStyleBackColor = True
        '
        'SetSpecialTare
        '
        Me.SetSpecialTare.Location = New System.Drawing.Point(11, 172)
        Me.SetSpecialTare.Name = "SetSpecialTare"
        Me.SetSpecialTare.Size = New System.Drawing.Size(139, 23)
        Me.SetSpecialTare.TabIndex = 23
        Me.SetSpecialTare.Text = "SetSpecialTare"
        Me.SetSpecialTare.UseVisualStyleBackColor = True
        '
        'SetTarePriority
        '
        Me.SetTarePriority.Location = New System.Drawing.Point(11, 143)
        Me.SetTarePriority.Name = "SetTarePriority"
        Me.SetTarePriority.Size = New System.Drawing.Size(139, 23)
        Me.SetTarePriority.TabIndex = 22
        Me.SetTarePriority.Text = "SetTarePriority"
        Me.SetTarePriority.UseVisualStyleBackColor = True
        '
        'SetPriceCalculationMode
        '
        Me.SetPriceCalculationMode.Location = New System.Drawing.Point(11, 114)
        Me.SetPriceCalculationMode.Name = "SetPriceCalculationMode"
        Me.SetPriceCalculationMode.Size = New System.Drawing.Size(139, 23)
        Me.SetPriceCalculationMode.TabIndex = 21
        Me.SetPriceCalculationMode.Text = "SetPriceCalculationMode"
        Me.SetPriceCalculationMode.UseVisualStyleBackColor = True
        '
        'txtTareWeight
        '
        Me.txtTareWeight.Location = New System.Drawing.Point(66, 43)
        Me.txtTareWeight.Name = "txtTareWeight"
        Me.txtTareWeight.Size = New System.Drawing.Size(100, 20)
        Me.txtTareWeight.TabIndex = 20
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 43)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Tara"
        '
        'cmdSetTareWeight
        '
        Me.cmdSetTareWeight.Location = New System.Drawing.Point(181, 41)
        Me.cmdSetTareWeight.Name = "cmdSetTareWeight"
        Me.cmdSetTareWeight.Size = New System.Drawing.Size(104, 23)
        Me.cmdSetTareWeight.TabIndex = 18
        Me.cmdSetTareWeight.Text = "Tara setzen"
        Me.cmdSetTareWeight.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Unit Price"
        '
        'txtUnitPrice
        '
        Me.txtUnitPrice.Location = New System.Drawing.Point(66, 11)
        Me.txtUnitPrice.Name = "txtUnitPrice"
        Me.txtUnitPrice.Size = New System.Drawing.Size(100, 20)
        Me.txtUnitPrice.TabIndex = 13
        '
        'cmdSetUnitPrice
        '
        Me.cmdSetUnitPrice.Location = New System.Drawing.Point(181, 11)
        Me.cmdSetUnitPrice.Name = "cmdSetUnitPrice"
        Me.cmdSetUnitPrice.Size = New System.Drawing.Size(104, 22)
        Me.cmdSetUnitPrice.TabIndex = 12
        Me.cmdSetUnitPrice.Text = "Set unit price"
        Me.cmdSetUnitPrice.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GetHealthText)
        Me.TabPage4.Controls.Add(Me.GetMaxDisplayTextChars)
        Me.TabPage4.Controls.Add(Me.GetMaximumWeight)
        Me.TabPage4.Controls.Add(Me.GetMinimumWeight)
        Me.TabPage4.Controls.Add(Me.GetState)
        Me.TabPage4.Controls.Add(Me.getWeightUnit)
        Me.TabPage4.Controls.Add(Me.GetTare)
        Me.TabPage4.Controls.Add(Me.getUnitPrice)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(323, 208)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Get"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GetHealthText
        '
        Me.GetHealthText.Location = New System.Drawing.Point(14, 97)
        Me.GetHealthText.Margin = New System.Windows.Forms.Padding(2)
        Me.GetHealthText.Name = "GetHealthText"
        Me.GetHealthText.Size = New System.Drawing.Size(102, 25)
        Me.GetHealthText.TabIndex = 31
        Me.GetHealthText.Text = "GetHealthText"
        Me.GetHealthText.UseVisualStyleBackColor = True
        '
        'GetMaxDisplayTextChars
        '
        Me.GetMaxDisplayTextChars.Location = New System.Drawing.Point(14, 127)
        Me.GetMaxDisplayTextChars.Margin = New System.Windows.Forms.Padding(2)
        Me.GetMaxDisplayTextChars.Name = "GetMaxDisplayTextChars"
        Me.GetMaxDisplayTextChars.Size = New System.Drawing.Size(107, 26)
        Me.GetMaxDisplayTextChars.TabIndex = 28
        Me.GetMaxDisplayTextChars.Text = "GetMaxDisplayTextChars"
        Me.GetMaxDisplayTextChars.UseVisualStyleBackColor = True
        '
        'GetMaximumWeight
        '
        Me.GetMaximumWeight.Enabled = False
        Me.GetMaximumWeight.Location = New System.Drawing.Point(125, 180)
        Me.GetMaximumWeight.Margin = New System.Windows.Forms.Padding(2)
        Me.GetMaximumWeight.Name = "GetMaximumWeight"
        Me.GetMaximumWeight.Size = New System.Drawing.Size(107, 26)
        Me.GetMaximumWeight.TabIndex = 29
        Me.GetMaximumWeight.Text = "GetMaximumWeight"
        Me.GetMaximumWeight.UseVisualStyleBackColor = True
        '
        'GetMinimumWeight
        '
        Me.GetMinimumWeight.Enabled = False
        Me.GetMinimumWeight.Location = New System.Drawing.Point(14, 180)
        Me.GetMinimumWeight.Margin = New System.Windows.Forms.Padding(2)
        Me.GetMinimumWeight.Name = "GetMinimumWeight"
        Me.GetMinimumWeight.Size = New System.Drawing.Size(107, 26)
        Me.GetMinimumWeight.TabIndex = 30
        Me.GetMinimumWeight.Text = "GetMinimumWeight"
        Me.GetMinimumWeight.UseVisualStyleBackColor = True
        '
        'GetState
        '
        Me.GetState.Location = New System.Drawing.Point(125, 128)
        Me.GetState.Margin = New System.Windows.Forms.Padding(2)
        Me.GetState.Name = "GetState"
        Me.GetState.Size = New System.Drawing.Size(107, 26)
        Me.GetState.TabIndex = 27
        Me.GetState.Text = "GetState"
        Me.GetState.UseVisualStyleBackColor = True
        '
        'getWeightUnit
        '
        Me.getWeightUnit.Location = New System.Drawing.Point(14, 67)
        Me.getWeightUnit.Margin = New System.Windows.Forms.Padding(2)
        Me.getWeightUnit.Name = "getWeightUnit"
        Me.getWeightUnit.Size = New System.Drawing.Size(102, 25)
        Me.getWeightUnit.TabIndex = 23
        Me.getWeightUnit.Text = "Get Weight Unit"
        Me.getWeightUnit.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.CapTarePriority)
        Me.TabPage5.Controls.Add(Me.CapSpecialTare)
        Me.TabPage5.Controls.Add(Me.CapSetUnitPriceWithWeightUnit)
        Me.TabPage5.Controls.Add(Me.CapSetPriceCalculationMode)
        Me.TabPage5.Controls.Add(Me.CapReadLiveWeightWithTare)
        Me.TabPage5.Controls.Add(Me.CapFreezeValue)
        Me.TabPage5.Controls.Add(Me.CapZeroScale)
        Me.TabPage5.Controls.Add(Me.CapTareWeight)
        Me.TabPage5.Controls.Add(Me.capPriceCalculating)
        Me.TabPage5.Controls.Add(Me.capDisplayText)
        Me.TabPage5.Controls.Add(Me.capDisplay)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(323, 208)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Cap"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'CapTarePriority
        '
        Me.CapTarePriority.Location = New System.Drawing.Point(17, 172)
        Me.CapTarePriority.Name = "CapTarePriority"
        Me.CapTarePriority.Size = New System.Drawing.Size(116, 25)
        Me.CapTarePriority.TabIndex = 10
        Me.CapTarePriority.Text = "CapTarePriority"
        Me.CapTarePriority.UseVisualStyleBackColor = True
        '
        'CapSpecialTare
        '
        Me.CapSpecialTare.Location = New System.Drawing.Point(147, 141)
        Me.CapSpecialTare.Name = "CapSpecialTare"
        Me.CapSpecialTare.Size = New System.Drawing.Size(116, 25)
        Me.CapSpecialTare.TabIndex = 9
        Me.CapSpecialTare.Text = "CapSpecialTare"
        Me.CapSpecialTare.UseVisualStyleBackColor = True
        '
        'CapSetUnitPriceWithWeightUnit
        '
        Me.CapSetUnitPriceWithWeightUnit.Location = New System.Drawing.Point(17, 141)
        Me.CapSetUnitPriceWithWeightUnit.Name = "CapSetUnitPriceWithWeightUnit"
        Me.CapSetUnitPriceWithWeightUnit.Size = New System.Drawing.Size(116, 25)
        Me.CapSetUnitPriceWithWeightUnit.TabIndex = 8
        Me.CapSetUnitPriceWithWeightUnit.Text = "CapSetUnitPriceWithWeightUnit"
        Me.CapSetUnitPriceWithWeightUnit.UseVisualStyleBackColor = True
        '
        'CapSetPriceCalculationMode
        '
        Me.CapSetPriceCalculationMode.Location = New System.Drawing.Point(147, 108)
        Me.CapSetPriceCalculationMode.Name = "CapSetPriceCalculationMode"
        Me.CapSetPriceCalculationMode.Size = New System.Drawing.Size(116, 25)
        Me.CapSetPriceCalculationMode.TabIndex = 7
        Me.CapSetPriceCalculationMode.Text = "CapSetPriceCalculationMode"
        Me.CapSetPriceCalculationMode.UseVisualStyleBackColor = True
        '
        'CapReadLiveWeightWithTare
        '
        Me.CapReadLiveWeightWithTare.Location = New System.Drawing.Point(17, 108)
        Me.CapReadLiveWeightWithTare.Name = "CapReadLiveWeightWithTare"
        Me.CapReadLiveWeightWithTare.Size = New System.Drawing.Size(116, 25)
        Me.CapReadLiveWeightWithTare.TabIndex = 6
        Me.CapReadLiveWeightWithTare.Text = "CapReadLiveWeightWithTare"
        Me.CapReadLiveWeightWithTare.UseVisualStyleBackColor = True
        '
        'CapFreezeValue
        '
        Me.CapFreezeValue.Location = New System.Drawing.Point(147, 74)
        Me.CapFreezeValue.Name = "CapFreezeValue"
        Me.CapFreezeValue.Size = New System.Drawing.Size(116, 25)
        Me.CapFreezeValue.TabIndex = 5
        Me.CapFreezeValue.Text = "CapFreezeValue"
        Me.CapFreezeValue.UseVisualStyleBackColor = True
        '
        'CapZeroScale
        '
        Me.CapZeroScale.Location = New System.Drawing.Point(17, 74)
        Me.CapZeroScale.Name = "CapZeroScale"
        Me.CapZeroScale.Size = New System.Drawing.Size(116, 25)
        Me.CapZeroScale.TabIndex = 4
        Me.CapZeroScale.Text = "CapZeroScale"
        Me.CapZeroScale.UseVisualStyleBackColor = True
        '
        'CapTareWeight
        '
        Me.CapTareWeight.Location = New System.Drawing.Point(147, 42)
        Me.CapTareWeight.Name = "CapTareWeight"
        Me.CapTareWeight.Size = New System.Drawing.Size(116, 25)
        Me.CapTareWeight.TabIndex = 3
        Me.CapTareWeight.Text = "CapTareWeight"
        Me.CapTareWeight.UseVisualStyleBackColor = True
        '
        'capPriceCalculating
        '
        Me.capPriceCalculating.Location = New System.Drawing.Point(17, 42)
        Me.capPriceCalculating.Name = "capPriceCalculating"
        Me.capPriceCalculating.Size = New System.Drawing.Size(116, 25)
        Me.capPriceCalculating.TabIndex = 2
        Me.capPriceCalculating.Text = "capPriceCalculating"
        Me.capPriceCalculating.UseVisualStyleBackColor = True
        '
        'capDisplayText
        '
        Me.capDisplayText.Location = New System.Drawing.Point(147, 9)
        Me.capDisplayText.Name = "capDisplayText"
        Me.capDisplayText.Size = New System.Drawing.Size(116, 25)
        Me.capDisplayText.TabIndex = 1
        Me.capDisplayText.Text = "capDisplayText"
        Me.capDisplayText.UseVisualStyleBackColor = True
        '
        'capDisplay
        '
        Me.capDisplay.Location = New System.Drawing.Point(17, 9)
        Me.capDisplay.Name = "capDisplay"
        Me.capDisplay.Size = New System.Drawing.Size(116, 25)
        Me.capDisplay.TabIndex = 0
        Me.capDisplay.Text = "capDisplay"
        Me.capDisplay.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtDisplayText)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.cmdSetDisplayText)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(323, 208)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Display Text"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'txtDisplayText
        '
        Me.txtDisplayText.Location = New System.Drawing.Point(96, 15)
        Me.txtDisplayText.Name = "txtDisplayText"
        Me.txtDisplayText.Size = New System.Drawing.Size(225, 20)
        Me.txtDisplayText.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Display Text"
        '
        'cmdSetDisplayText
        '
        Me.cmdSetDisplayText.Location = New System.Drawing.Point(6, 40)
        Me.cmdSetDisplayText.Name = "cmdSetDisplayText"
        Me.cmdSetDisplayText.Size = New System.Drawing.Size(104, 22)
        Me.cmdSetDisplayText.TabIndex = 13
        Me.cmdSetDisplayText.Text = "Display Text setzen"
        Me.cmdSetDisplayText.UseVisualStyleBackColor = True
        '
        'cmdReadSalesPrice
        '
        Me.cmdReadSalesPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdReadSalesPrice.Location = New System.Drawing.Point(228, 122)
        Me.cmdReadSalesPrice.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdReadSalesPrice.Name = "cmdReadSalesPrice"
        Me.cmdReadSalesPrice.Size = New System.Drawing.Size(102, 26)
        Me.cmdReadSalesPrice.TabIndex = 18
        Me.cmdReadSalesPrice.Text = "Read sales price"
        Me.cmdReadSalesPrice.UseVisualStyleBackColor = True
        '
        'cmdLiveWeight
        '
        Me.cmdLiveWeight.Location = New System.Drawing.Point(228, 152)
        Me.cmdLiveWeight.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdLiveWeight.Name = "cmdLiveWeight"
        Me.cmdLiveWeight.Size = New System.Drawing.Size(102, 25)
        Me.cmdLiveWeight.TabIndex = 20
        Me.cmdLiveWeight.Text = "Live Weight"
        Me.cmdLiveWeight.UseVisualStyleBackColor = True
        '
        'GetTare
        '
        Me.GetTare.Location = New System.Drawing.Point(14, 7)
        Me.GetTare.Margin = New System.Windows.Forms.Padding(2)
        Me.GetTare.Name = "GetTare"
        Me.GetTare.Size = New System.Drawing.Size(102, 25)
        Me.GetTare.TabIndex = 21
        Me.GetTare.Text = "GetTare"
        Me.GetTare.UseVisualStyleBackColor = True
        '
        'getUnitPrice
        '
        Me.getUnitPrice.Location = New System.Drawing.Point(14, 37)
        Me.getUnitPrice.Margin = New System.Windows.Forms.Padding(2)
        Me.getUnitPrice.Name = "getUnitPrice"
        Me.getUnitPrice.Size = New System.Drawing.Size(102, 25)
        Me.getUnitPrice.TabIndex = 22
        Me.getUnitPrice.Text = "Get unit price"
        Me.getUnitPrice.UseVisualStyleBackColor = True
        '
        'ucOposCtrl
        '
        Me.ucOposCtrl.Enabled = True
        Me.ucOposCtrl.Location = New System.Drawing.Point(114, 123)
        Me.ucOposCtrl.Name = "ucOposCtrl"
        Me.ucOposCtrl.OcxState = CType(resources.GetObject("ucOposCtrl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ucOposCtrl.Size = New System.Drawing.Size(105, 24)
        Me.ucOposCtrl.TabIndex = 24
        '
        'readLiveWeightWithTare
        '
        Me.readLiveWeightWithTare.Location = New System.Drawing.Point(228, 182)
        Me.readLiveWeightWithTare.Margin = New System.Windows.Forms.Padding(2)
        Me.readLiveWeightWithTare.Name = "readLiveWeightWithTare"
        Me.readLiveWeightWithTare.Size = New System.Drawing.Size(102, 26)
        Me.readLiveWeightWithTare.TabIndex = 29
        Me.readLiveWeightWithTare.Text = "readLiveWeightWithTare"
        Me.readLiveWeightWithTare.UseVisualStyleBackColor = True
        '
        'DoPriceCalculating
        '
        Me.DoPriceCalculating.Location = New System.Drawing.Point(228, 212)
        Me.DoPriceCalculating.Margin = New System.Windows.Forms.Padding(2)
        Me.DoPriceCalculating.Name = "DoPriceCalculating"
        Me.DoPriceCalculating.Size = New System.Drawing.Size(102, 26)
        Me.DoPriceCalculating.TabIndex = 28
        Me.DoPriceCalculating.Text = "DoPriceCalculating"
        Me.DoPriceCalculating.UseVisualStyleBackColor = True
        '
        'zeroValid
        '
        Me.zeroValid.Location = New System.Drawing.Point(2, 212)
        Me.zeroValid.Margin = New System.Windows.Forms.Padding(2)
        Me.zeroValid.Name = "zeroValid"
        Me.zeroValid.Size = New System.Drawing.Size(107, 26)
        Me.zeroValid.TabIndex = 30
        Me.zeroValid.Text = "zeroValid"
        Me.zeroValid.UseVisualStyleBackColor = True
        '
        'freezeValue
        '
        Me.freezeValue.Location = New System.Drawing.Point(2, 182)
        Me.freezeValue.Margin = New System.Windows.Forms.Padding(2)
        Me.freezeValue.Name = "freezeValue"
        Me.freezeValue.Size = New System.Drawing.Size(107, 26)
        Me.freezeValue.TabIndex = 31
        Me.freezeValue.Text = "freezeValue"
        Me.freezeValue.UseVisualStyleBackColor = True
        '
        'setAsyncMode
        '
        Me.setAsyncMode.Location = New System.Drawing.Point(2, 152)
        Me.setAsyncMode.Margin = New System.Windows.Forms.Padding(2)
        Me.setAsyncMode.Name = "setAsyncMode"
        Me.setAsyncMode.Size = New System.Drawing.Size(107, 26)
        Me.setAsyncMode.TabIndex = 32
        Me.setAsyncMode.Text = "AsyncMode reverse"
        Me.setAsyncMode.UseVisualStyleBackColor = True
        '
        'SelectDevice
        '
        Me.SelectDevice.FormattingEnabled = True
        Me.SelectDevice.Items.AddRange(New Object() {"Pos Scale", "Checkout Scale P- Display", "Checkout Scale CS300SD", "Checkout Scale Alpha Display"})
        Me.SelectDevice.Location = New System.Drawing.Point(10, 19)
        Me.SelectDevice.Margin = New System.Windows.Forms.Padding(2)
        Me.SelectDevice.Name = "SelectDevice"
        Me.SelectDevice.Size = New System.Drawing.Size(207, 56)
        Me.SelectDevice.TabIndex = 22
        '
        'lblLastResult
        '
        Me.lblLastResult.AutoSize = True
        Me.lblLastResult.Location = New System.Drawing.Point(225, 19)
        Me.lblLastResult.Name = "lblLastResult"
        Me.lblLastResult.Size = New System.Drawing.Size(55, 13)
        Me.lblLastResult.TabIndex = 3
        Me.lblLastResult.Text = "Last result"
        '
        'txtLastResult
        '
        Me.txtLastResult.Location = New System.Drawing.Point(227, 36)
        Me.txtLastResult.Name = "txtLastResult"
        Me.txtLastResult.Size = New System.Drawing.Size(76, 20)
        Me.txtLastResult.TabIndex = 4
        '
        'lblControlVersion
        '
        Me.lblControlVersion.AutoSize = True
        Me.lblControlVersion.Location = New System.Drawing.Point(8, 89)
        Me.lblControlVersion.Name = "lblControlVersion"
        Me.lblControlVersion.Size = New System.Drawing.Size(78, 13)
        Me.lblControlVersion.TabIndex = 5
        Me.lblControlVersion.Text = "Control Version"
        '
        'txtControlVersion
        '
        Me.txtControlVersion.Location = New System.Drawing.Point(117, 89)
        Me.txtControlVersion.Name = "txtControlVersion"
        Me.txtControlVersion.Size = New System.Drawing.Size(76, 20)
        Me.txtControlVersion.TabIndex = 6
        '
        'lblControlDescription
        '
        Me.lblControlDescription.AutoSize = True
        Me.lblControlDescription.Location = New System.Drawing.Point(213, 92)
        Me.lblControlDescription.Name = "lblControlDescription"
        Me.lblControlDescription.Size = New System.Drawing.Size(96, 13)
        Me.lblControlDescription.TabIndex = 7
        Me.lblControlDescription.Text = "Control Description"
        '
        'txtControlDescription
        '
        Me.txtControlDescription.Location = New System.Drawing.Point(315, 92)
        Me.txtControlDescription.Name = "txtControlDescription"
        Me.txtControlDescription.Size = New System.Drawing.Size(132, 20)
        Me.txtControlDescription.TabIndex = 8
        '
        'lblServiceVersion
        '
        Me.lblServiceVersion.AutoSize = True
        Me.lblServiceVersion.Location = New System.Drawing.Point(489, 93)
        Me.lblServiceVersion.Name = "lblServiceVersion"
        Me.lblServiceVersion.Size = New System.Drawing.Size(81, 13)
        Me.lblServiceVersion.TabIndex = 10
        Me.lblServiceVersion.Text = "Service Version"
        '
        'txtServiceVersion
        '
        Me.txtServiceVersion.Location = New System.Drawing.Point(575, 91)
        Me.txtServiceVersion.Name = "txtServiceVersion"
        Me.txtServiceVersion.Size = New System.Drawing.Size(76, 20)
        Me.txtServiceVersion.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Service Description"
        '
        'txtServiceDescription
        '
        Me.txtServiceDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServiceDescription.Location = New System.Drawing.Point(117, 119)
        Me.txtServiceDescription.Name = "txtServiceDescription"
        Me.txtServiceDescription.Size = New System.Drawing.Size(563, 20)
        Me.txtServiceDescription.TabIndex = 13
        '
        'txtResult
        '
        Me.txtResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtResult.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.txtResult.Location = New System.Drawing.Point(315, 16)
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.Size = New System.Drawing.Size(336, 37)
        Me.txtResult.TabIndex = 15
        '
        'lvProperties
        '
        Me.lvProperties.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvProperties.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvProperties.Location = New System.Drawing.Point(12, 410)
        Me.lvProperties.Name = "lvProperties"
        Me.lvProperties.Size = New System.Drawing.Size(668, 41)
        Me.lvProperties.TabIndex = 17
        Me.lvProperties.UseCompatibleStateImageBehavior = False
        Me.lvProperties.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 115
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Value"
        Me.ColumnHeader2.Width = 89
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ResultCode"
        Me.ColumnHeader3.Width = 72
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "ErrorString"
        Me.ColumnHeader4.Width = 171
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 392)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Caps Liste"
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(227, 58)
        Me.txtError.Margin = New System.Windows.Forms.Padding(2)
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(424, 20)
        Me.txtError.TabIndex = 20
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(19, 122)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(116, 25)
        Me.Button5.TabIndex = 6
        Me.Button5.Text = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(145, 122)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(116, 25)
        Me.Button6.TabIndex = 7
        Me.Button6.Text = "Button3"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(144, 87)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(116, 25)
        Me.Button7.TabIndex = 5
        Me.Button7.Text = "Button2"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(18, 87)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(116, 25)
        Me.Button8.TabIndex = 4
        Me.Button8.Text = "Button1"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(144, 53)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(116, 25)
        Me.Button9.TabIndex = 3
        Me.Button9.Text = "CapTareWeight"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(18, 53)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(116, 25)
        Me.Button10.TabIndex = 2
        Me.Button10.Text = "capPriceCalculating"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(144, 18)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(116, 25)
        Me.Button11.TabIndex = 1
        Me.Button11.Text = "capDisplayText"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(18, 18)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(116, 25)
        Me.Button12.TabIndex = 0
        Me.Button12.Text = "capDisplay"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(693, 482)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lvProperties)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.txtServiceDescription)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtServiceVersion)
        Me.Controls.Add(Me.lblServiceVersion)
        Me.Controls.Add(Me.txtControlDescription)
        Me.Controls.Add(Me.lblControlDescription)
        Me.Controls.Add(Me.txtControlVersion)
        Me.Controls.Add(Me.lblControlVersion)
        Me.Controls.Add(Me.txtLastResult)
        Me.Controls.Add(Me.lblLastResult)
        Me.Controls.Add(Me.lopMaskContent)
        Me.Controls.Add(Me.SelectDevice)
        Me.Name = "frmMain"
        Me.Text = "Testclient for OPOS Scale"
        Me.lopMaskContent.ResumeLayout(False)
        Me.tabExtendedOperations.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.ucOposCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents lopMaskContent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdClaim As System.Windows.Forms.Button
    Friend WithEvents cmdSetEnabled As System.Windows.Forms.Button
    Friend WithEvents cmdDisable As System.Windows.Forms.Button
    Friend WithEvents cmdRelease As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblLastResult As System.Windows.Forms.Label
    Friend WithEvents txtLastResult As System.Windows.Forms.TextBox
    Friend WithEvents lblControlVersion As System.Windows.Forms.Label
    Friend WithEvents txtControlVersion As System.Windows.Forms.TextBox
    Friend WithEvents lblControlDescription As System.Windows.Forms.Label
    Friend WithEvents txtControlDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblServiceVersion As System.Windows.Forms.Label
    Friend WithEvents txtServiceVersion As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtServiceDescription As System.Windows.Forms.TextBox
    Friend WithEvents cmdCheckHealth As System.Windows.Forms.Button
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents cmdQueryCaps As System.Windows.Forms.Button
    Friend WithEvents lvProperties As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdReadWeight As System.Windows.Forms.Button
    Friend WithEvents cmdDirectIO As System.Windows.Forms.Button
    Friend WithEvents cmdSetDisplayText As System.Windows.Forms.Button
    Friend WithEvents cmdSetUnitPrice As System.Windows.Forms.Button
    Friend WithEvents cmdSetZero As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCommandNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtStringDataOut As System.Windows.Forms.TextBox
    Friend WithEvents txtIntDataOut As System.Windows.Forms.TextBox
    Friend WithEvents txtStringDataIn As System.Windows.Forms.TextBox
    Friend WithEvents txtIntDataIn As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tabExtendedOperations As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtUnitPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtDisplayText As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdReadSalesPrice As System.Windows.Forms.Button
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents cmdLiveWeight As System.Windows.Forms.Button
    Friend WithEvents GetTare As System.Windows.Forms.Button
    Friend WithEvents SelectDevice As System.Windows.Forms.ListBox
    Friend WithEvents getUnitPrice As System.Windows.Forms.Button
    Friend WithEvents getWeightUnit As System.Windows.Forms.Button
    Friend WithEvents ucOposCtrl As AxOposPOSScaleLib.AxOPOSPOSScale
    Friend WithEvents GetEnabled As System.Windows.Forms.Button
    Friend WithEvents GetClaimed As System.Windows.Forms.Button
    Friend WithEvents GetState As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents capDisplay As System.Windows.Forms.Button
    Friend WithEvents capDisplayText As System.Windows.Forms.Button
    Friend WithEvents capPriceCalculating As System.Windows.Forms.Button
    Friend WithEvents CapSetPriceCalculationMode As System.Windows.Forms.Button
    Friend WithEvents CapReadLiveWeightWithTare As System.Windows.Forms.Button
    Friend WithEvents CapFreezeValue As System.Windows.Forms.Button
    Friend WithEvents CapZeroScale As System.Windows.Forms.Button
    Friend WithEvents CapTareWeight As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents CapTarePriority As System.Windows.Forms.Button
    Friend WithEvents CapSpecialTare As System.Windows.Forms.Button
    Friend WithEvents CapSetUnitPriceWithWeightUnit As System.Windows.Forms.Button
    Friend WithEvents GetMaxDisplayTextChars As System.Windows.Forms.Button
    Friend WithEvents GetMaximumWeight As System.Windows.Forms.Button
    Friend WithEvents GetMinimumWeight As System.Windows.Forms.Button
    Friend WithEvents txtTareWeight As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdSetTareWeight As System.Windows.Forms.Button
    Friend WithEvents SetPriceCalculationMode As System.Windows.Forms.Button
    Friend WithEvents SetSpecialTare As System.Windows.Forms.Button
    Friend WithEvents SetTarePriority As System.Windows.Forms.Button
    Friend WithEvents DoPriceCalculating As System.Windows.Forms.Button
    Friend WithEvents readLiveWeightWithTare As System.Windows.Forms.Button
    Friend WithEvents freezeValue As System.Windows.Forms.Button
    Friend WithEvents zeroValid As System.Windows.Forms.Button
    Friend WithEvents SetUnitPriceWithWeightUnit As System.Windows.Forms.Button
    Friend WithEvents GetHealthText As System.Windows.Forms.Button
    Friend WithEvents setAsyncMode As System.Windows.Forms.Button

End Class
