<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintControlForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintControlForm))
        lblAction = New Label()
        chkSurface = New CheckBox()
        chkPress500 = New CheckBox()
        chkSatellite = New CheckBox()
        chkWindAndSeaNorth = New CheckBox()
        chkWxNaB = New CheckBox()
        chkWxMed = New CheckBox()
        btnPrint = New Button()
        chkSynop = New CheckBox()
        chkWindAndSeaBaltic = New CheckBox()
        chkWindAndSeaMedW = New CheckBox()
        chkWindAndSeaMedE = New CheckBox()
        SuspendLayout()
        ' 
        ' lblAction
        ' 
        resources.ApplyResources(lblAction, "lblAction")
        lblAction.Name = "lblAction"
        ' 
        ' chkSurface
        ' 
        resources.ApplyResources(chkSurface, "chkSurface")
        chkSurface.Name = "chkSurface"
        chkSurface.UseVisualStyleBackColor = True
        ' 
        ' chkPress500
        ' 
        resources.ApplyResources(chkPress500, "chkPress500")
        chkPress500.Name = "chkPress500"
        chkPress500.UseVisualStyleBackColor = True
        ' 
        ' chkSatellite
        ' 
        resources.ApplyResources(chkSatellite, "chkSatellite")
        chkSatellite.Name = "chkSatellite"
        chkSatellite.UseVisualStyleBackColor = True
        ' 
        ' chkWindAndSeaNorth
        ' 
        resources.ApplyResources(chkWindAndSeaNorth, "chkWindAndSeaNorth")
        chkWindAndSeaNorth.Name = "chkWindAndSeaNorth"
        chkWindAndSeaNorth.UseVisualStyleBackColor = True
        ' 
        ' chkWxNaB
        ' 
        resources.ApplyResources(chkWxNaB, "chkWxNaB")
        chkWxNaB.Name = "chkWxNaB"
        chkWxNaB.UseVisualStyleBackColor = True
        ' 
        ' chkWxMed
        ' 
        resources.ApplyResources(chkWxMed, "chkWxMed")
        chkWxMed.Name = "chkWxMed"
        chkWxMed.UseVisualStyleBackColor = True
        ' 
        ' btnPrint
        ' 
        resources.ApplyResources(btnPrint, "btnPrint")
        btnPrint.Name = "btnPrint"
        btnPrint.UseVisualStyleBackColor = True
        ' 
        ' chkSynop
        ' 
        resources.ApplyResources(chkSynop, "chkSynop")
        chkSynop.Name = "chkSynop"
        chkSynop.UseVisualStyleBackColor = True
        ' 
        ' chkWindAndSeaBaltic
        ' 
        resources.ApplyResources(chkWindAndSeaBaltic, "chkWindAndSeaBaltic")
        chkWindAndSeaBaltic.Name = "chkWindAndSeaBaltic"
        chkWindAndSeaBaltic.UseVisualStyleBackColor = True
        ' 
        ' chkWindAndSeaMedW
        ' 
        resources.ApplyResources(chkWindAndSeaMedW, "chkWindAndSeaMedW")
        chkWindAndSeaMedW.Name = "chkWindAndSeaMedW"
        chkWindAndSeaMedW.UseVisualStyleBackColor = True
        ' 
        ' chkWindAndSeaMedE
        ' 
        resources.ApplyResources(chkWindAndSeaMedE, "chkWindAndSeaMedE")
        chkWindAndSeaMedE.Name = "chkWindAndSeaMedE"
        chkWindAndSeaMedE.UseVisualStyleBackColor = True
        ' 
        ' PrintControlForm
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(chkWindAndSeaMedE)
        Controls.Add(chkWindAndSeaMedW)
        Controls.Add(chkWindAndSeaBaltic)
        Controls.Add(chkSynop)
        Controls.Add(btnPrint)
        Controls.Add(chkWxMed)
        Controls.Add(chkWxNaB)
        Controls.Add(chkWindAndSeaNorth)
        Controls.Add(chkSatellite)
        Controls.Add(chkPress500)
        Controls.Add(chkSurface)
        Controls.Add(lblAction)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        Name = "PrintControlForm"
        ShowInTaskbar = False
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents lblAction As Label
    Friend WithEvents chkSurface As CheckBox
    Friend WithEvents chkPress500 As CheckBox
    Friend WithEvents chkSatellite As CheckBox
    Friend WithEvents chkWindAndSeaNorth As CheckBox
    Friend WithEvents chkWxNaB As CheckBox
    Friend WithEvents chkWxMed As CheckBox
    Friend WithEvents btnPrint As Button
    Friend WithEvents chkSynop As CheckBox
    Friend WithEvents chkWindAndSeaBaltic As CheckBox
    Friend WithEvents chkWindAndSeaMedW As CheckBox
    Friend WithEvents chkWindAndSeaMedE As CheckBox
End Class
