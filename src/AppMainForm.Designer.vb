<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppMainForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppMainForm))
        Me.AppMainTabControl = New DWDmarine.ccTabControl()
        Me.tabSat = New System.Windows.Forms.TabPage()
        Me.pbxLoaderSat = New System.Windows.Forms.PictureBox()
        Me.tabSurface = New System.Windows.Forms.TabPage()
        Me.btn108 = New System.Windows.Forms.Button()
        Me.btn84 = New System.Windows.Forms.Button()
        Me.btn60 = New System.Windows.Forms.Button()
        Me.btn48 = New System.Windows.Forms.Button()
        Me.btn36 = New System.Windows.Forms.Button()
        Me.btnAnalysis = New System.Windows.Forms.Button()
        Me.pnlSurface = New DWDmarine.ccImagePanel()
        Me.tab500hPa = New System.Windows.Forms.TabPage()
        Me.btn72_500 = New System.Windows.Forms.Button()
        Me.btn60_500 = New System.Windows.Forms.Button()
        Me.btn48_500 = New System.Windows.Forms.Button()
        Me.btn36_500 = New System.Windows.Forms.Button()
        Me.btn24_500 = New System.Windows.Forms.Button()
        Me.btnAnalysis_500 = New System.Windows.Forms.Button()
        Me.pnl500hPa = New DWDmarine.ccImagePanel()
        Me.tabWindAndSea = New System.Windows.Forms.TabPage()
        Me.btn00WaS = New System.Windows.Forms.Button()
        Me.btnMedE = New System.Windows.Forms.Button()
        Me.btndMedW = New System.Windows.Forms.Button()
        Me.btnBS = New System.Windows.Forms.Button()
        Me.btnNS = New System.Windows.Forms.Button()
        Me.btn72WaS = New System.Windows.Forms.Button()
        Me.btn48WaS = New System.Windows.Forms.Button()
        Me.btn24WaS = New System.Windows.Forms.Button()
        Me.tabWx = New System.Windows.Forms.TabPage()
        Me.lpnWx = New DWDmarine.ccLayoutPanel()
        Me.lblMed = New System.Windows.Forms.Label()
        Me.rtxtWxMed = New DWDmarine.ccRichTextBox()
        Me.rtxtWxNaB = New DWDmarine.ccRichTextBox()
        Me.lblNorthBaltic = New System.Windows.Forms.Label()
        Me.tabSynop = New System.Windows.Forms.TabPage()
        Me.rtxtSynop = New DWDmarine.ccRichTextBox()
        Me.tabInfo = New System.Windows.Forms.TabPage()
        Me.lpnInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblLogo = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblLicense = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.lblIconCopy = New System.Windows.Forms.Label()
        Me.AppMainTabControl.SuspendLayout()
        Me.tabSat.SuspendLayout()
        CType(Me.pbxLoaderSat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSurface.SuspendLayout()
        Me.tab500hPa.SuspendLayout()
        Me.tabWindAndSea.SuspendLayout()
        Me.tabWx.SuspendLayout()
        Me.lpnWx.SuspendLayout()
        Me.tabSynop.SuspendLayout()
        Me.tabInfo.SuspendLayout()
        Me.lpnInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'AppMainTabControl
        '
        Me.AppMainTabControl.Controls.Add(Me.tabSat)
        Me.AppMainTabControl.Controls.Add(Me.tabSurface)
        Me.AppMainTabControl.Controls.Add(Me.tab500hPa)
        Me.AppMainTabControl.Controls.Add(Me.tabWindAndSea)
        Me.AppMainTabControl.Controls.Add(Me.tabWx)
        Me.AppMainTabControl.Controls.Add(Me.tabSynop)
        Me.AppMainTabControl.Controls.Add(Me.tabInfo)
        Me.AppMainTabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        resources.ApplyResources(Me.AppMainTabControl, "AppMainTabControl")
        Me.AppMainTabControl.Name = "AppMainTabControl"
        Me.AppMainTabControl.SelectedIndex = 0
        Me.AppMainTabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'tabSat
        '
        Me.tabSat.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tabSat, "tabSat")
        Me.tabSat.Controls.Add(Me.pbxLoaderSat)
        Me.tabSat.Name = "tabSat"
        '
        'pbxLoaderSat
        '
        resources.ApplyResources(Me.pbxLoaderSat, "pbxLoaderSat")
        Me.pbxLoaderSat.Name = "pbxLoaderSat"
        Me.pbxLoaderSat.TabStop = False
        '
        'tabSurface
        '
        Me.tabSurface.Controls.Add(Me.btn108)
        Me.tabSurface.Controls.Add(Me.btn84)
        Me.tabSurface.Controls.Add(Me.btn60)
        Me.tabSurface.Controls.Add(Me.btn48)
        Me.tabSurface.Controls.Add(Me.btn36)
        Me.tabSurface.Controls.Add(Me.btnAnalysis)
        Me.tabSurface.Controls.Add(Me.pnlSurface)
        resources.ApplyResources(Me.tabSurface, "tabSurface")
        Me.tabSurface.Name = "tabSurface"
        Me.tabSurface.UseVisualStyleBackColor = True
        '
        'btn108
        '
        resources.ApplyResources(Me.btn108, "btn108")
        Me.btn108.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn108.Name = "btn108"
        Me.btn108.Tag = "6"
        Me.btn108.UseVisualStyleBackColor = True
        '
        'btn84
        '
        resources.ApplyResources(Me.btn84, "btn84")
        Me.btn84.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn84.Name = "btn84"
        Me.btn84.Tag = "5"
        Me.btn84.UseVisualStyleBackColor = True
        '
        'btn60
        '
        resources.ApplyResources(Me.btn60, "btn60")
        Me.btn60.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn60.Name = "btn60"
        Me.btn60.Tag = "4"
        Me.btn60.UseVisualStyleBackColor = True
        '
        'btn48
        '
        resources.ApplyResources(Me.btn48, "btn48")
        Me.btn48.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn48.Name = "btn48"
        Me.btn48.Tag = "3"
        Me.btn48.UseVisualStyleBackColor = True
        '
        'btn36
        '
        resources.ApplyResources(Me.btn36, "btn36")
        Me.btn36.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn36.Name = "btn36"
        Me.btn36.Tag = "2"
        Me.btn36.UseVisualStyleBackColor = True
        '
        'btnAnalysis
        '
        resources.ApplyResources(Me.btnAnalysis, "btnAnalysis")
        Me.btnAnalysis.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAnalysis.ForeColor = System.Drawing.Color.Blue
        Me.btnAnalysis.Name = "btnAnalysis"
        Me.btnAnalysis.Tag = "1"
        Me.btnAnalysis.UseVisualStyleBackColor = True
        '
        'pnlSurface
        '
        Me.pnlSurface.ClientBackgroundImage = Nothing
        resources.ApplyResources(Me.pnlSurface, "pnlSurface")
        Me.pnlSurface.IsZoomAndDragEnabled = False
        Me.pnlSurface.Name = "pnlSurface"
        '
        'tab500hPa
        '
        resources.ApplyResources(Me.tab500hPa, "tab500hPa")
        Me.tab500hPa.Controls.Add(Me.btn72_500)
        Me.tab500hPa.Controls.Add(Me.btn60_500)
        Me.tab500hPa.Controls.Add(Me.btn48_500)
        Me.tab500hPa.Controls.Add(Me.btn36_500)
        Me.tab500hPa.Controls.Add(Me.btn24_500)
        Me.tab500hPa.Controls.Add(Me.btnAnalysis_500)
        Me.tab500hPa.Controls.Add(Me.pnl500hPa)
        Me.tab500hPa.Name = "tab500hPa"
        Me.tab500hPa.UseVisualStyleBackColor = True
        '
        'btn72_500
        '
        resources.ApplyResources(Me.btn72_500, "btn72_500")
        Me.btn72_500.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn72_500.Name = "btn72_500"
        Me.btn72_500.Tag = "12"
        Me.btn72_500.UseVisualStyleBackColor = True
        '
        'btn60_500
        '
        resources.ApplyResources(Me.btn60_500, "btn60_500")
        Me.btn60_500.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn60_500.Name = "btn60_500"
        Me.btn60_500.Tag = "11"
        Me.btn60_500.UseVisualStyleBackColor = True
        '
        'btn48_500
        '
        resources.ApplyResources(Me.btn48_500, "btn48_500")
        Me.btn48_500.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn48_500.Name = "btn48_500"
        Me.btn48_500.Tag = "10"
        Me.btn48_500.UseVisualStyleBackColor = True
        '
        'btn36_500
        '
        resources.ApplyResources(Me.btn36_500, "btn36_500")
        Me.btn36_500.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn36_500.Name = "btn36_500"
        Me.btn36_500.Tag = "9"
        Me.btn36_500.UseVisualStyleBackColor = True
        '
        'btn24_500
        '
        resources.ApplyResources(Me.btn24_500, "btn24_500")
        Me.btn24_500.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn24_500.Name = "btn24_500"
        Me.btn24_500.Tag = "8"
        Me.btn24_500.UseVisualStyleBackColor = True
        '
        'btnAnalysis_500
        '
        resources.ApplyResources(Me.btnAnalysis_500, "btnAnalysis_500")
        Me.btnAnalysis_500.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAnalysis_500.ForeColor = System.Drawing.Color.Blue
        Me.btnAnalysis_500.Name = "btnAnalysis_500"
        Me.btnAnalysis_500.Tag = "7"
        Me.btnAnalysis_500.UseVisualStyleBackColor = True
        '
        'pnl500hPa
        '
        Me.pnl500hPa.ClientBackgroundImage = Nothing
        resources.ApplyResources(Me.pnl500hPa, "pnl500hPa")
        Me.pnl500hPa.IsZoomAndDragEnabled = False
        Me.pnl500hPa.Name = "pnl500hPa"
        '
        'tabWindAndSea
        '
        resources.ApplyResources(Me.tabWindAndSea, "tabWindAndSea")
        Me.tabWindAndSea.Controls.Add(Me.btn00WaS)
        Me.tabWindAndSea.Controls.Add(Me.btnMedE)
        Me.tabWindAndSea.Controls.Add(Me.btndMedW)
        Me.tabWindAndSea.Controls.Add(Me.btnBS)
        Me.tabWindAndSea.Controls.Add(Me.btnNS)
        Me.tabWindAndSea.Controls.Add(Me.btn72WaS)
        Me.tabWindAndSea.Controls.Add(Me.btn48WaS)
        Me.tabWindAndSea.Controls.Add(Me.btn24WaS)
        Me.tabWindAndSea.Name = "tabWindAndSea"
        Me.tabWindAndSea.UseVisualStyleBackColor = True
        '
        'btn00WaS
        '
        resources.ApplyResources(Me.btn00WaS, "btn00WaS")
        Me.btn00WaS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn00WaS.ForeColor = System.Drawing.Color.Blue
        Me.btn00WaS.Name = "btn00WaS"
        Me.btn00WaS.Tag = "0"
        Me.btn00WaS.UseVisualStyleBackColor = True
        '
        'btnMedE
        '
        Me.btnMedE.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnMedE, "btnMedE")
        Me.btnMedE.Name = "btnMedE"
        Me.btnMedE.Tag = "25"
        Me.btnMedE.UseVisualStyleBackColor = True
        '
        'btndMedW
        '
        Me.btndMedW.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btndMedW, "btndMedW")
        Me.btndMedW.Name = "btndMedW"
        Me.btndMedW.Tag = "21"
        Me.btndMedW.UseVisualStyleBackColor = True
        '
        'btnBS
        '
        Me.btnBS.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnBS, "btnBS")
        Me.btnBS.Name = "btnBS"
        Me.btnBS.Tag = "17"
        Me.btnBS.UseVisualStyleBackColor = True
        '
        'btnNS
        '
        resources.ApplyResources(Me.btnNS, "btnNS")
        Me.btnNS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNS.ForeColor = System.Drawing.Color.Blue
        Me.btnNS.Name = "btnNS"
        Me.btnNS.Tag = "13"
        Me.btnNS.UseVisualStyleBackColor = True
        '
        'btn72WaS
        '
        resources.ApplyResources(Me.btn72WaS, "btn72WaS")
        Me.btn72WaS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn72WaS.Name = "btn72WaS"
        Me.btn72WaS.Tag = "3"
        Me.btn72WaS.UseVisualStyleBackColor = True
        '
        'btn48WaS
        '
        resources.ApplyResources(Me.btn48WaS, "btn48WaS")
        Me.btn48WaS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn48WaS.Name = "btn48WaS"
        Me.btn48WaS.Tag = "2"
        Me.btn48WaS.UseVisualStyleBackColor = True
        '
        'btn24WaS
        '
        resources.ApplyResources(Me.btn24WaS, "btn24WaS")
        Me.btn24WaS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn24WaS.Name = "btn24WaS"
        Me.btn24WaS.Tag = "1"
        Me.btn24WaS.UseVisualStyleBackColor = True
        '
        'tabWx
        '
        Me.tabWx.Controls.Add(Me.lpnWx)
        resources.ApplyResources(Me.tabWx, "tabWx")
        Me.tabWx.Name = "tabWx"
        Me.tabWx.UseVisualStyleBackColor = True
        '
        'lpnWx
        '
        resources.ApplyResources(Me.lpnWx, "lpnWx")
        Me.lpnWx.Controls.Add(Me.lblMed, 1, 0)
        Me.lpnWx.Controls.Add(Me.rtxtWxMed, 1, 1)
        Me.lpnWx.Controls.Add(Me.rtxtWxNaB, 0, 1)
        Me.lpnWx.Controls.Add(Me.lblNorthBaltic, 0, 0)
        Me.lpnWx.Name = "lpnWx"
        '
        'lblMed
        '
        resources.ApplyResources(Me.lblMed, "lblMed")
        Me.lblMed.BackColor = System.Drawing.SystemColors.Control
        Me.lblMed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMed.Name = "lblMed"
        '
        'rtxtWxMed
        '
        Me.rtxtWxMed.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtWxMed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtxtWxMed.DetectUrls = False
        resources.ApplyResources(Me.rtxtWxMed, "rtxtWxMed")
        Me.rtxtWxMed.ForeColor = System.Drawing.Color.Firebrick
        Me.rtxtWxMed.Name = "rtxtWxMed"
        Me.rtxtWxMed.ReadOnly = True
        Me.rtxtWxMed.TabStop = False
        '
        'rtxtWxNaB
        '
        Me.rtxtWxNaB.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtWxNaB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtxtWxNaB.DetectUrls = False
        resources.ApplyResources(Me.rtxtWxNaB, "rtxtWxNaB")
        Me.rtxtWxNaB.Name = "rtxtWxNaB"
        Me.rtxtWxNaB.ReadOnly = True
        Me.rtxtWxNaB.TabStop = False
        '
        'lblNorthBaltic
        '
        resources.ApplyResources(Me.lblNorthBaltic, "lblNorthBaltic")
        Me.lblNorthBaltic.BackColor = System.Drawing.SystemColors.Control
        Me.lblNorthBaltic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNorthBaltic.Name = "lblNorthBaltic"
        '
        'tabSynop
        '
        Me.tabSynop.Controls.Add(Me.rtxtSynop)
        resources.ApplyResources(Me.tabSynop, "tabSynop")
        Me.tabSynop.Name = "tabSynop"
        Me.tabSynop.UseVisualStyleBackColor = True
        '
        'rtxtSynop
        '
        Me.rtxtSynop.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtSynop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtxtSynop.DetectUrls = False
        resources.ApplyResources(Me.rtxtSynop, "rtxtSynop")
        Me.rtxtSynop.ForeColor = System.Drawing.Color.DarkBlue
        Me.rtxtSynop.Name = "rtxtSynop"
        Me.rtxtSynop.ReadOnly = True
        Me.rtxtSynop.TabStop = False
        '
        'tabInfo
        '
        Me.tabInfo.BackColor = System.Drawing.SystemColors.Control
        Me.tabInfo.Controls.Add(Me.lpnInfo)
        resources.ApplyResources(Me.tabInfo, "tabInfo")
        Me.tabInfo.Name = "tabInfo"
        '
        'lpnInfo
        '
        resources.ApplyResources(Me.lpnInfo, "lpnInfo")
        Me.lpnInfo.Controls.Add(Me.lblTitle, 2, 1)
        Me.lpnInfo.Controls.Add(Me.lblVersion, 2, 2)
        Me.lpnInfo.Controls.Add(Me.lblLogo, 0, 1)
        Me.lpnInfo.Controls.Add(Me.lblInfo, 0, 4)
        Me.lpnInfo.Controls.Add(Me.lblLicense, 2, 4)
        Me.lpnInfo.Controls.Add(Me.lblCopyright, 2, 3)
        Me.lpnInfo.Controls.Add(Me.chkAutoUpdate, 2, 5)
        Me.lpnInfo.Controls.Add(Me.lblIconCopy, 0, 5)
        Me.lpnInfo.Name = "lpnInfo"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.Name = "lblVersion"
        '
        'lblLogo
        '
        resources.ApplyResources(Me.lblLogo, "lblLogo")
        Me.lblLogo.Name = "lblLogo"
        Me.lpnInfo.SetRowSpan(Me.lblLogo, 3)
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Name = "lblInfo"
        '
        'lblLicense
        '
        resources.ApplyResources(Me.lblLicense, "lblLicense")
        Me.lblLicense.Name = "lblLicense"
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblCopyright, "lblCopyright")
        Me.lblCopyright.Name = "lblCopyright"
        '
        'chkAutoUpdate
        '
        resources.ApplyResources(Me.chkAutoUpdate, "chkAutoUpdate")
        Me.chkAutoUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.UseVisualStyleBackColor = True
        '
        'lblIconCopy
        '
        resources.ApplyResources(Me.lblIconCopy, "lblIconCopy")
        Me.lblIconCopy.Name = "lblIconCopy"
        '
        'AppMainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.AppMainTabControl)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "AppMainForm"
        Me.AppMainTabControl.ResumeLayout(False)
        Me.tabSat.ResumeLayout(False)
        CType(Me.pbxLoaderSat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSurface.ResumeLayout(False)
        Me.tab500hPa.ResumeLayout(False)
        Me.tabWindAndSea.ResumeLayout(False)
        Me.tabWx.ResumeLayout(False)
        Me.lpnWx.ResumeLayout(False)
        Me.lpnWx.PerformLayout()
        Me.tabSynop.ResumeLayout(False)
        Me.tabInfo.ResumeLayout(False)
        Me.lpnInfo.ResumeLayout(False)
        Me.lpnInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AppMainTabControl As ccTabControl
    Friend WithEvents tabSat As TabPage
    Friend WithEvents tabWx As TabPage
    Friend WithEvents rtxtWxNaB As ccRichTextBox
    Friend WithEvents tabSurface As TabPage
    Friend WithEvents tabInfo As TabPage
    Friend WithEvents lpnInfo As TableLayoutPanel
    Friend WithEvents lblLogo As Label
    Friend WithEvents lblInfo As Label
    Friend WithEvents lblLicense As Label
    Friend WithEvents lblCopyright As Label
    Friend WithEvents chkAutoUpdate As CheckBox
    Friend WithEvents rtxtWxMed As ccRichTextBox
    Friend WithEvents lpnWx As ccLayoutPanel
    Friend WithEvents lblMed As Label
    Friend WithEvents lblNorthBaltic As Label
    Friend WithEvents btnAnalysis As Button
    Friend WithEvents btn36 As Button
    Friend WithEvents btn108 As Button
    Friend WithEvents btn84 As Button
    Friend WithEvents btn60 As Button
    Friend WithEvents btn48 As Button
    Friend WithEvents tab500hPa As TabPage
    Friend WithEvents btn72_500 As Button
    Friend WithEvents btn60_500 As Button
    Friend WithEvents btn48_500 As Button
    Friend WithEvents btn36_500 As Button
    Friend WithEvents btnAnalysis_500 As Button
    Friend WithEvents tabWindAndSea As TabPage
    Friend WithEvents btnMedE As Button
    Friend WithEvents btndMedW As Button
    Friend WithEvents btnBS As Button
    Friend WithEvents btnNS As Button
    Friend WithEvents btn72WaS As Button
    Friend WithEvents btn48WaS As Button
    Friend WithEvents btn24WaS As Button
    Friend WithEvents pbxLoaderSat As PictureBox
    Friend WithEvents tabSynop As TabPage
    Friend WithEvents rtxtSynop As ccRichTextBox
    Friend WithEvents btn00WaS As Button
    Friend WithEvents pnlSurface As ccImagePanel
    Friend WithEvents lblIconCopy As Label
    Friend WithEvents btn24_500 As Button
    Friend WithEvents pnl500hPa As ccImagePanel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblVersion As Label
End Class
