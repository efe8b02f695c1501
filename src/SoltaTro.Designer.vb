<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SoltaTro
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nella finestra di modifica codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SoltaTro))
        Me.lblMsp = New System.Windows.Forms.Label()
        Me.lblAvvio = New System.Windows.Forms.Label()
        Me.lblRicercaVersioni = New System.Windows.Forms.Label()
        Me.lblMsi = New System.Windows.Forms.Label()
        Me.BackgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.imgWork_4 = New System.Windows.Forms.PictureBox()
        Me.imgWork_3 = New System.Windows.Forms.PictureBox()
        Me.imgWork_2 = New System.Windows.Forms.PictureBox()
        Me.imgWork_1 = New System.Windows.Forms.PictureBox()
        Me.imgSfondo = New System.Windows.Forms.PictureBox()
        Me.imgStep_4 = New System.Windows.Forms.PictureBox()
        Me.imgStep_3 = New System.Windows.Forms.PictureBox()
        Me.imgStep_2 = New System.Windows.Forms.PictureBox()
        Me.imgStep_1 = New System.Windows.Forms.PictureBox()
        Me._imgLinea_4 = New System.Windows.Forms.PictureBox()
        Me._imgLinea_3 = New System.Windows.Forms.PictureBox()
        Me._imgLinea_2 = New System.Windows.Forms.PictureBox()
        Me._imgLinea_0 = New System.Windows.Forms.PictureBox()
        Me._imgLinea_1 = New System.Windows.Forms.PictureBox()
        Me.lblVersione = New System.Windows.Forms.Label()
        CType(Me.imgWork_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgWork_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgWork_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgWork_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSfondo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgStep_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgStep_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgStep_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgStep_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgLinea_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgLinea_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgLinea_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgLinea_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgLinea_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMsp
        '
        resources.ApplyResources(Me.lblMsp, "lblMsp")
        Me.lblMsp.BackColor = System.Drawing.Color.Transparent
        Me.lblMsp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsp.Name = "lblMsp"
        '
        'lblAvvio
        '
        resources.ApplyResources(Me.lblAvvio, "lblAvvio")
        Me.lblAvvio.BackColor = System.Drawing.Color.Transparent
        Me.lblAvvio.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAvvio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAvvio.Name = "lblAvvio"
        '
        'lblRicercaVersioni
        '
        resources.ApplyResources(Me.lblRicercaVersioni, "lblRicercaVersioni")
        Me.lblRicercaVersioni.BackColor = System.Drawing.Color.Transparent
        Me.lblRicercaVersioni.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRicercaVersioni.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRicercaVersioni.Name = "lblRicercaVersioni"
        '
        'lblMsi
        '
        resources.ApplyResources(Me.lblMsi, "lblMsi")
        Me.lblMsi.BackColor = System.Drawing.Color.Transparent
        Me.lblMsi.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsi.Name = "lblMsi"
        '
        'imgWork_4
        '
        Me.imgWork_4.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.imgWork_4, "imgWork_4")
        Me.imgWork_4.Name = "imgWork_4"
        Me.imgWork_4.TabStop = False
        '
        'imgWork_3
        '
        Me.imgWork_3.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.imgWork_3, "imgWork_3")
        Me.imgWork_3.Name = "imgWork_3"
        Me.imgWork_3.TabStop = False
        '
        'imgWork_2
        '
        Me.imgWork_2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.imgWork_2, "imgWork_2")
        Me.imgWork_2.Name = "imgWork_2"
        Me.imgWork_2.TabStop = False
        '
        'imgWork_1
        '
        Me.imgWork_1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.imgWork_1, "imgWork_1")
        Me.imgWork_1.Name = "imgWork_1"
        Me.imgWork_1.TabStop = False
        '
        'imgSfondo
        '
        Me.imgSfondo.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.imgSfondo, "imgSfondo")
        Me.imgSfondo.Name = "imgSfondo"
        Me.imgSfondo.TabStop = False
        '
        'imgStep_4
        '
        Me.imgStep_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgStep_4.Image = Global.SoltaTro.My.Resources.Resources.Step_4
        resources.ApplyResources(Me.imgStep_4, "imgStep_4")
        Me.imgStep_4.Name = "imgStep_4"
        Me.imgStep_4.TabStop = False
        '
        'imgStep_3
        '
        Me.imgStep_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgStep_3.Image = Global.SoltaTro.My.Resources.Resources.Step_3
        resources.ApplyResources(Me.imgStep_3, "imgStep_3")
        Me.imgStep_3.Name = "imgStep_3"
        Me.imgStep_3.TabStop = False
        '
        'imgStep_2
        '
        Me.imgStep_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgStep_2.Image = Global.SoltaTro.My.Resources.Resources.Step_2
        resources.ApplyResources(Me.imgStep_2, "imgStep_2")
        Me.imgStep_2.Name = "imgStep_2"
        Me.imgStep_2.TabStop = False
        '
        'imgStep_1
        '
        Me.imgStep_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgStep_1.Image = Global.SoltaTro.My.Resources.Resources.Step_1
        resources.ApplyResources(Me.imgStep_1, "imgStep_1")
        Me.imgStep_1.Name = "imgStep_1"
        Me.imgStep_1.TabStop = False
        '
        '_imgLinea_4
        '
        Me._imgLinea_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._imgLinea_4.Image = Global.SoltaTro.My.Resources.Resources.Linea
        resources.ApplyResources(Me._imgLinea_4, "_imgLinea_4")
        Me._imgLinea_4.Name = "_imgLinea_4"
        Me._imgLinea_4.TabStop = False
        '
        '_imgLinea_3
        '
        Me._imgLinea_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._imgLinea_3.Image = Global.SoltaTro.My.Resources.Resources.Linea
        resources.ApplyResources(Me._imgLinea_3, "_imgLinea_3")
        Me._imgLinea_3.Name = "_imgLinea_3"
        Me._imgLinea_3.TabStop = False
        '
        '_imgLinea_2
        '
        Me._imgLinea_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._imgLinea_2.Image = Global.SoltaTro.My.Resources.Resources.Linea
        resources.ApplyResources(Me._imgLinea_2, "_imgLinea_2")
        Me._imgLinea_2.Name = "_imgLinea_2"
        Me._imgLinea_2.TabStop = False
        '
        '_imgLinea_0
        '
        Me._imgLinea_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._imgLinea_0.Image = Global.SoltaTro.My.Resources.Resources.Linea
        resources.ApplyResources(Me._imgLinea_0, "_imgLinea_0")
        Me._imgLinea_0.Name = "_imgLinea_0"
        Me._imgLinea_0.TabStop = False
        '
        '_imgLinea_1
        '
        Me._imgLinea_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._imgLinea_1.Image = Global.SoltaTro.My.Resources.Resources.Linea
        resources.ApplyResources(Me._imgLinea_1, "_imgLinea_1")
        Me._imgLinea_1.Name = "_imgLinea_1"
        Me._imgLinea_1.TabStop = False
        '
        'lblVersione
        '
        Me.lblVersione.BackColor = System.Drawing.Color.Transparent
        Me.lblVersione.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersione.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lblVersione, "lblVersione")
        Me.lblVersione.Name = "lblVersione"
        '
        'SoltaTro
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.imgWork_4)
        Me.Controls.Add(Me.imgWork_3)
        Me.Controls.Add(Me.imgWork_2)
        Me.Controls.Add(Me.imgWork_1)
        Me.Controls.Add(Me.imgSfondo)
        Me.Controls.Add(Me.imgStep_4)
        Me.Controls.Add(Me.imgStep_3)
        Me.Controls.Add(Me.imgStep_2)
        Me.Controls.Add(Me.imgStep_1)
        Me.Controls.Add(Me.lblMsp)
        Me.Controls.Add(Me._imgLinea_4)
        Me.Controls.Add(Me._imgLinea_3)
        Me.Controls.Add(Me.lblAvvio)
        Me.Controls.Add(Me._imgLinea_2)
        Me.Controls.Add(Me.lblVersione)
        Me.Controls.Add(Me.lblRicercaVersioni)
        Me.Controls.Add(Me._imgLinea_0)
        Me.Controls.Add(Me._imgLinea_1)
        Me.Controls.Add(Me.lblMsi)
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SoltaTro"
        Me.ShowIcon = False
        CType(Me.imgWork_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgWork_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgWork_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgWork_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSfondo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgStep_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgStep_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgStep_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgStep_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgLinea_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgLinea_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgLinea_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgLinea_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgLinea_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents imgWork_4 As System.Windows.Forms.PictureBox
    Public WithEvents imgWork_3 As System.Windows.Forms.PictureBox
    Public WithEvents imgWork_2 As System.Windows.Forms.PictureBox
    Public WithEvents imgWork_1 As System.Windows.Forms.PictureBox
    Public WithEvents imgSfondo As System.Windows.Forms.PictureBox
    Public WithEvents imgStep_4 As System.Windows.Forms.PictureBox
    Public WithEvents imgStep_3 As System.Windows.Forms.PictureBox
    Public WithEvents imgStep_2 As System.Windows.Forms.PictureBox
    Public WithEvents imgStep_1 As System.Windows.Forms.PictureBox
    Public WithEvents lblMsp As System.Windows.Forms.Label
    Public WithEvents _imgLinea_4 As System.Windows.Forms.PictureBox
    Public WithEvents _imgLinea_3 As System.Windows.Forms.PictureBox
    Public WithEvents lblAvvio As System.Windows.Forms.Label
    Public WithEvents _imgLinea_2 As System.Windows.Forms.PictureBox
    Public WithEvents lblRicercaVersioni As System.Windows.Forms.Label
    Public WithEvents _imgLinea_0 As System.Windows.Forms.PictureBox
    Public WithEvents _imgLinea_1 As System.Windows.Forms.PictureBox
    Public WithEvents lblMsi As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker As System.ComponentModel.BackgroundWorker
    Public WithEvents lblVersione As System.Windows.Forms.Label
End Class
