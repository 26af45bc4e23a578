<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrinterTest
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
        Me.cbPrinter = New System.Windows.Forms.ComboBox()
        Me.flpPrinterTest = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnInit = New System.Windows.Forms.Button()
        Me.btnLeft = New System.Windows.Forms.Button()
        Me.btnCenter = New System.Windows.Forms.Button()
        Me.btnRight = New System.Windows.Forms.Button()
        Me.btnBold = New System.Windows.Forms.Button()
        Me.btnUnderline = New System.Windows.Forms.Button()
        Me.btnFontA = New System.Windows.Forms.Button()
        Me.btnFontB = New System.Windows.Forms.Button()
        Me.btnDoubleHeight = New System.Windows.Forms.Button()
        Me.btnDoubleWidth = New System.Windows.Forms.Button()
        Me.btnBarcode1D = New System.Windows.Forms.Button()
        Me.btnBarcodeQR = New System.Windows.Forms.Button()
        Me.btnFeed = New System.Windows.Forms.Button()
        Me.btnFeedCut = New System.Windows.Forms.Button()
        Me.btnDrawer = New System.Windows.Forms.Button()
        Me.btnPrintLogo1 = New System.Windows.Forms.Button()
        Me.btnPrintLogo2 = New System.Windows.Forms.Button()
        Me.btnPrintTest = New System.Windows.Forms.Button()
        Me.cbCharacterSet = New System.Windows.Forms.ComboBox()
        Me.lblCharacterSet = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.btnCodePageEpson20 = New System.Windows.Forms.Button()
        Me.gbCodePage = New System.Windows.Forms.GroupBox()
        Me.btnCodePageEpson999 = New System.Windows.Forms.Button()
        Me.btnCodePageEpson255 = New System.Windows.Forms.Button()
        Me.btnSaveCodePage = New System.Windows.Forms.Button()
        Me.btnSpecial = New System.Windows.Forms.Button()
        Me.flpPrinterTest.SuspendLayout()
        Me.gbCodePage.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbPrinter
        '
        Me.cbPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPrinter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrinter.FormattingEnabled = True
        Me.cbPrinter.Location = New System.Drawing.Point(27, 35)
        Me.cbPrinter.Name = "cbPrinter"
        Me.cbPrinter.Size = New System.Drawing.Size(164, 28)
        Me.cbPrinter.TabIndex = 0
        '
        'flpPrinterTest
        '
        Me.flpPrinterTest.Controls.Add(Me.btnInit)
        Me.flpPrinterTest.Controls.Add(Me.btnLeft)
        Me.flpPrinterTest.Controls.Add(Me.btnCenter)
        Me.flpPrinterTest.Controls.Add(Me.btnRight)
        Me.flpPrinterTest.Controls.Add(Me.btnBold)
        Me.flpPrinterTest.Controls.Add(Me.btnUnderline)
        Me.flpPrinterTest.Controls.Add(Me.btnFontA)
        Me.flpPrinterTest.Controls.Add(Me.btnFontB)
        Me.flpPrinterTest.Controls.Add(Me.btnDoubleHeight)
        Me.flpPrinterTest.Controls.Add(Me.btnDoubleWidth)
        Me.flpPrinterTest.Controls.Add(Me.btnBarcode1D)
        Me.flpPrinterTest.Controls.Add(Me.btnBarcodeQR)
        Me.flpPrinterTest.Controls.Add(Me.btnFeed)
        Me.flpPrinterTest.Controls.Add(Me.btnFeedCut)
        Me.flpPrinterTest.Controls.Add(Me.btnDrawer)
        Me.flpPrinterTest.Controls.Add(Me.btnPrintLogo1)
        Me.flpPrinterTest.Controls.Add(Me.btnPrintLogo2)
        Me.flpPrinterTest.Controls.Add(Me.btnSpecial)
        Me.flpPrinterTest.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpPrinterTest.Location = New System.Drawing.Point(219, 25)
        Me.flpPrinterTest.Name = "flpPrinterTest"
        Me.flpPrinterTest.Size = New System.Drawing.Size(427, 449)
        Me.flpPrinterTest.TabIndex = 1
        '
        'btnInit
        '
        Me.btnInit.Location = New System.Drawing.Point(3, 3)
        Me.btnInit.Name = "btnInit"
        Me.btnInit.Size = New System.Drawing.Size(206, 43)
        Me.btnInit.TabIndex = 17
        Me.btnInit.Text = "Button18"
        Me.btnInit.UseVisualStyleBackColor = True
        '
        'btnLeft
        '
        Me.btnLeft.Location = New System.Drawing.Point(3, 52)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(206, 43)
        Me.btnLeft.TabIndex = 0
        Me.btnLeft.Text = "btnLeft"
        Me.btnLeft.UseVisualStyleBackColor = True
        '
        'btnCenter
        '
        Me.btnCenter.Location = New System.Drawing.Point(3, 101)
        Me.btnCenter.Name = "btnCenter"
        Me.btnCenter.Size = New System.Drawing.Size(206, 43)
        Me.btnCenter.TabIndex = 1
        Me.btnCenter.Text = "btnCenter"
        Me.btnCenter.UseVisualStyleBackColor = True
        '
        'btnRight
        '
        Me.btnRight.Location = New System.Drawing.Point(3, 150)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(206, 43)
        Me.btnRight.TabIndex = 2
        Me.btnRight.Text = "btnRight"
        Me.btnRight.UseVisualStyleBackColor = True
        '
        'btnBold
        '
        Me.btnBold.Location = New System.Drawing.Point(3, 199)
        Me.btnBold.Name = "btnBold"
        Me.btnBold.Size = New System.Drawing.Size(206, 43)
        Me.btnBold.TabIndex = 3
        Me.btnBold.Text = "btnBold"
        Me.btnBold.UseVisualStyleBackColor = True
        '
        'btnUnderline
        '
        Me.btnUnderline.Location = New System.Drawing.Point(3, 248)
        Me.btnUnderline.Name = "btnUnderline"
        Me.btnUnderline.Size = New System.Drawing.Size(206, 43)
        Me.btnUnderline.TabIndex = 4
        Me.btnUnderline.Text = "btnUnderline"
        Me.btnUnderline.UseVisualStyleBackColor = True
        '
        'btnFontA
        '
        Me.btnFontA.Location = New System.Drawing.Point(3, 297)
        Me.btnFontA.Name = "btnFontA"
        Me.btnFontA.Size = New System.Drawing.Size(206, 43)
        Me.btnFontA.TabIndex = 5
        Me.btnFontA.Text = "btnFontA"
        Me.btnFontA.UseVisualStyleBackColor = True
        '
        'btnFontB
        '
        Me.btnFontB.Location = New System.Drawing.Point(3, 346)
        Me.btnFontB.Name = "btnFontB"
        Me.btnFontB.Size = New System.Drawing.Size(206, 43)
        Me.btnFontB.TabIndex = 6
        Me.btnFontB.Text = "btnFontB"
        Me.btnFontB.UseVisualStyleBackColor = True
        '
        'btnDoubleHeight
        '
        Me.btnDoubleHeight.Location = New System.Drawing.Point(3, 395)
        Me.btnDoubleHeight.Name = "btnDoubleHeight"
        Me.btnDoubleHeight.Size = New System.Drawing.Size(206, 43)
        Me.btnDoubleHeight.TabIndex = 7
        Me.btnDoubleHeight.Text = "btnDoubleHeight"
        Me.btnDoubleHeight.UseVisualStyleBackColor = True
        '
        'btnDoubleWidth
        '
        Me.btnDoubleWidth.Location = New System.Drawing.Point(215, 3)
        Me.btnDoubleWidth.Name = "btnDoubleWidth"
        Me.btnDoubleWidth.Size = New System.Drawing.Size(206, 43)
        Me.btnDoubleWidth.TabIndex = 8
        Me.btnDoubleWidth.Text = "btnDoubleWidth"
        Me.btnDoubleWidth.UseVisualStyleBackColor = True
        '
        'btnBarcode1D
        '
        Me.btnBarcode1D.Location = New System.Drawing.Point(215, 52)
        Me.btnBarcode1D.Name = "btnBarcode1D"
        Me.btnBarcode1D.Size = New System.Drawing.Size(206, 43)
        Me.btnBarcode1D.TabIndex = 10
        Me.btnBarcode1D.Text = "btnBarcode1D"
        Me.btnBarcode1D.UseVisualStyleBackColor = True
        '
        'btnBarcodeQR
        '
        Me.btnBarcodeQR.Location = New System.Drawing.Point(215, 101)
        Me.btnBarcodeQR.Name = "btnBarcodeQR"
        Me.btnBarcodeQR.Size = New System.Drawing.Size(206, 43)
        Me.btnBarcodeQR.TabIndex = 11
        Me.btnBarcodeQR.Text = "btnBarcodeQR"
        Me.btnBarcodeQR.UseVisualStyleBackColor = True
        '
        'btnFeed
        '
        Me.btnFeed.Location = New System.Drawing.Point(215, 150)
        Me.btnFeed.Name = "btnFeed"
        Me.btnFeed.Size = New System.Drawing.Size(206, 43)
        Me.btnFeed.TabIndex = 12
        Me.btnFeed.Text = "btnFeed"
        Me.btnFeed.UseVisualStyleBackColor = True
        '
        'btnFeedCut
        '
        Me.btnFeedCut.Location = New System.Drawing.Point(215, 199)
        Me.btnFeedCut.Name = "btnFeedCut"
        Me.btnFeedCut.Size = New System.Drawing.Size(206, 43)
        Me.btnFeedCut.TabIndex = 13
        Me.btnFeedCut.Text = "btnFeedCut"
        Me.btnFeedCut.UseVisualStyleBackColor = True
        '
        'btnDrawer
        '
        Me.btnDrawer.Location = New System.Drawing.Point(215, 248)
        Me.btnDrawer.Name = "btnDrawer"
        Me.btnDrawer.Size = New System.Drawing.Size(206, 43)
        Me.btnDrawer.TabIndex = 14
        Me.btnDrawer.Text = "btnDrawer"
        Me.btnDrawer.UseVisualStyleBackColor = True
        '
        'btnPrintLogo1
        '
        Me.btnPrintLogo1.Location = New System.Drawing.Point(215, 297)
        Me.btnPrintLogo1.Name = "btnPrintLogo1"
        Me.btnPrintLogo1.Size = New System.Drawing.Size(206, 43)
        Me.btnPrintLogo1.TabIndex = 15
        Me.btnPrintLogo1.Text = "btnPrintLogo1"
        Me.btnPrintLogo1.UseVisualStyleBackColor = True
        '
        'btnPrintLogo2
        '
        Me.btnPrintLogo2.Location = New System.Drawing.Point(215, 346)
        Me.btnPrintLogo2.Name = "btnPrintLogo2"
        Me.btnPrintLogo2.Size = New System.Drawing.Size(206, 43)
        Me.btnPrintLogo2.TabIndex = 16
        Me.btnPrintLogo2.Text = "btnPrintLogo2"
        Me.btnPrintLogo2.UseVisualStyleBackColor = True
        '
        'btnPrintTest
        '
        Me.btnPrintTest.Location = New System.Drawing.Point(30, 371)
        Me.btnPrintTest.Name = "btnPrintTest"
        Me.btnPrintTest.Size = New System.Drawing.Size(162, 92)
        Me.btnPrintTest.TabIndex = 16
        Me.btnPrintTest.Text = "btnPrintTest"
        Me.btnPrintTest.UseVisualStyleBackColor = True
        '
        'cbCharacterSet
        '
        Me.cbCharacterSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCharacterSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCharacterSet.FormattingEnabled = True
        Me.cbCharacterSet.Location = New System.Drawing.Point(27, 103)
        Me.cbCharacterSet.Name = "cbCharacterSet"
        Me.cbCharacterSet.Size = New System.Drawing.Size(164, 28)
        Me.cbCharacterSet.TabIndex = 17
        '
        'lblCharacterSet
        '
        Me.lblCharacterSet.AutoSize = True
        Me.lblCharacterSet.Location = New System.Drawing.Point(27, 84)
        Me.lblCharacterSet.Name = "lblCharacterSet"
        Me.lblCharacterSet.Size = New System.Drawing.Size(79, 13)
        Me.lblCharacterSet.TabIndex = 18
        Me.lblCharacterSet.Text = "lblCharacterSet"
        '
        'lblPrinter
        '
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.Location = New System.Drawing.Point(27, 19)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(47, 13)
        Me.lblPrinter.TabIndex = 19
        Me.lblPrinter.Text = "lblPrinter"
        '
        'btnCodePageEpson20
        '
        Me.btnCodePageEpson20.Location = New System.Drawing.Point(7, 19)
        Me.btnCodePageEpson20.Name = "btnCodePageEpson20"
        Me.btnCodePageEpson20.Size = New System.Drawing.Size(162, 43)
        Me.btnCodePageEpson20.TabIndex = 20
        Me.btnCodePageEpson20.Text = "btnCodePageEpson20"
        Me.btnCodePageEpson20.UseVisualStyleBackColor = True
        '
        'gbCodePage
        '
        Me.gbCodePage.Controls.Add(Me.btnCodePageEpson999)
        Me.gbCodePage.Controls.Add(Me.btnCodePageEpson255)
        Me.gbCodePage.Controls.Add(Me.btnCodePageEpson20)
        Me.gbCodePage.Location = New System.Drawing.Point(23, 147)
        Me.gbCodePage.Name = "gbCodePage"
        Me.gbCodePage.Size = New System.Drawing.Size(178, 169)
        Me.gbCodePage.TabIndex = 21
        Me.gbCodePage.TabStop = False
        Me.gbCodePage.Text = "gbCodePage"
        '
        'btnCodePageEpson999
        '
        Me.btnCodePageEpson999.Location = New System.Drawing.Point(6, 122)
        Me.btnCodePageEpson999.Name = "btnCodePageEpson999"
        Me.btnCodePageEpson999.Size = New System.Drawing.Size(162, 43)
        Me.btnCodePageEpson999.TabIndex = 22
        Me.btnCodePageEpson999.Text = "btnCodePageEpson999"
        Me.btnCodePageEpson999.UseVisualStyleBackColor = True
        '
        'btnCodePageEpson255
        '
        Me.btnCodePageEpson255.Location = New System.Drawing.Point(6, 73)
        Me.btnCodePageEpson255.Name = "btnCodePageEpson255"
        Me.btnCodePageEpson255.Size = New System.Drawing.Size(162, 43)
        Me.btnCodePageEpson255.TabIndex = 21
        Me.btnCodePageEpson255.Text = "btnCodePageEpson255"
        Me.btnCodePageEpson255.UseVisualStyleBackColor = True
        '
        'btnSaveCodePage
        '
        Me.btnSaveCodePage.Location = New System.Drawing.Point(30, 322)
        Me.btnSaveCodePage.Name = "btnSaveCodePage"
        Me.btnSaveCodePage.Size = New System.Drawing.Size(161, 43)
        Me.btnSaveCodePage.TabIndex = 22
        Me.btnSaveCodePage.Text = "btnSaveCodePage"
        Me.btnSaveCodePage.UseVisualStyleBackColor = True
        '
        'btnSpecial
        '
        Me.btnSpecial.Location = New System.Drawing.Point(215, 395)
        Me.btnSpecial.Name = "btnSpecial"
        Me.btnSpecial.Size = New System.Drawing.Size(206, 43)
        Me.btnSpecial.TabIndex = 18
        Me.btnSpecial.Text = "btnSpecial"
        Me.btnSpecial.UseVisualStyleBackColor = True
        '
        'frmBackOfficePrinterTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 498)
        Me.Controls.Add(Me.btnSaveCodePage)
        Me.Controls.Add(Me.gbCodePage)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblCharacterSet)
        Me.Controls.Add(Me.cbCharacterSet)
        Me.Controls.Add(Me.flpPrinterTest)
        Me.Controls.Add(Me.cbPrinter)
        Me.Controls.Add(Me.btnPrintTest)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmBackOfficePrinterTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmBackOfficePrinterTest"
        Me.flpPrinterTest.ResumeLayout(False)
        Me.gbCodePage.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents flpPrinterTest As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnLeft As System.Windows.Forms.Button
    Friend WithEvents btnCenter As System.Windows.Forms.Button
    Friend WithEvents btnRight As System.Windows.Forms.Button
    Friend WithEvents btnBold As System.Windows.Forms.Button
    Friend WithEvents btnUnderline As System.Windows.Forms.Button
    Friend WithEvents btnFontA As System.Windows.Forms.Button
    Friend WithEvents btnFontB As System.Windows.Forms.Button
    Friend WithEvents btnDoubleHeight As System.Windows.Forms.Button
    Friend WithEvents btnDoubleWidth As System.Windows.Forms.Button
    Friend WithEvents btnBarcode1D As System.Windows.Forms.Button
    Friend WithEvents btnBarcodeQR As System.Windows.Forms.Button
    Friend WithEvents btnFeed As System.Windows.Forms.Button
    Friend WithEvents btnFeedCut As System.Windows.Forms.Button
    Friend WithEvents btnDrawer As System.Windows.Forms.Button
    Friend WithEvents btnPrintLogo1 As System.Windows.Forms.Button
    Friend WithEvents btnPrintTest As System.Windows.Forms.Button
    Friend WithEvents cbCharacterSet As System.Windows.Forms.ComboBox
    Friend WithEvents lblCharacterSet As System.Windows.Forms.Label
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents btnCodePageEpson20 As System.Windows.Forms.Button
    Friend WithEvents gbCodePage As System.Windows.Forms.GroupBox
    Friend WithEvents btnCodePageEpson999 As System.Windows.Forms.Button
    Friend WithEvents btnCodePageEpson255 As System.Windows.Forms.Button
    Friend WithEvents btnSaveCodePage As System.Windows.Forms.Button
    Friend WithEvents btnPrintLogo2 As System.Windows.Forms.Button
    Friend WithEvents btnInit As System.Windows.Forms.Button
    Friend WithEvents btnSpecial As System.Windows.Forms.Button
End Class
