<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.lblChronometre = New System.Windows.Forms.Label()
        Me.btSTA = New System.Windows.Forms.Button()
        Me.btBOX = New System.Windows.Forms.Button()
        Me.btManuel = New System.Windows.Forms.Button()
        Me.gbConnexion = New System.Windows.Forms.GroupBox()
        Me.lblPortDistant = New System.Windows.Forms.Label()
        Me.numPortDistant = New System.Windows.Forms.NumericUpDown()
        Me.lblPortLocal = New System.Windows.Forms.Label()
        Me.numPortLocal = New System.Windows.Forms.NumericUpDown()
        Me.btRafraichirPortSerie = New System.Windows.Forms.Button()
        Me.rbPortSerie = New System.Windows.Forms.RadioButton()
        Me.lblProtocole = New System.Windows.Forms.Label()
        Me.cbPortSerie = New Syvivex.MyControls.ComboBox()
        Me.cbProtocole = New Syvivex.MyControls.ComboBox()
        Me.rbAdresseIp = New System.Windows.Forms.RadioButton()
        Me.btConnecter = New System.Windows.Forms.Button()
        Me.ciAdresseIp = New Syvivex.MyControls.IpAddressControl()
        Me.gbDecodeur = New System.Windows.Forms.GroupBox()
        Me.lblAttenteAck = New System.Windows.Forms.Label()
        Me.cbBoucleDistant = New Syvivex.MyControls.ComboBox()
        Me.btBoucleDistant = New System.Windows.Forms.Button()
        Me.btCelluleDistant = New System.Windows.Forms.Button()
        Me.btCellule = New System.Windows.Forms.Button()
        Me.btManuelDistant = New System.Windows.Forms.Button()
        Me.numNiveauBOX = New System.Windows.Forms.NumericUpDown()
        Me.lblNiveauSTA = New System.Windows.Forms.Label()
        Me.lblNiveauBOX = New System.Windows.Forms.Label()
        Me.numNiveauSTA = New System.Windows.Forms.NumericUpDown()
        Me.chkHeureJour = New System.Windows.Forms.CheckBox()
        Me.numBruitBOX = New System.Windows.Forms.NumericUpDown()
        Me.lblBruitSTA = New System.Windows.Forms.Label()
        Me.lblBruitBOX = New System.Windows.Forms.Label()
        Me.numBruitSTA = New System.Windows.Forms.NumericUpDown()
        Me.lblReception = New System.Windows.Forms.Label()
        Me.lblNiveau = New System.Windows.Forms.Label()
        Me.chkIncrementerNumero = New System.Windows.Forms.CheckBox()
        Me.numReception = New System.Windows.Forms.NumericUpDown()
        Me.numNiveau = New System.Windows.Forms.NumericUpDown()
        Me.lblNumero = New System.Windows.Forms.Label()
        Me.numBatterie = New System.Windows.Forms.NumericUpDown()
        Me.numNumero = New System.Windows.Forms.NumericUpDown()
        Me.lblBatterie = New System.Windows.Forms.Label()
        Me.tsmiLangue = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsmiOutils = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.gbTranspondeur = New System.Windows.Forms.GroupBox()
        Me.chkAttenteAck = New System.Windows.Forms.CheckBox()
        Me.gbOptions = New System.Windows.Forms.GroupBox()
        Me.btArreter = New System.Windows.Forms.Button()
        Me.btDemarrer = New System.Windows.Forms.Button()
        Me.gbConnexion.SuspendLayout()
        CType(Me.numPortDistant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPortLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDecodeur.SuspendLayout()
        CType(Me.numNiveauBOX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNiveauSTA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBruitBOX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBruitSTA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numReception, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNiveau, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBatterie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNumero, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.gbTranspondeur.SuspendLayout()
        Me.gbOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblChronometre
        '
        Me.lblChronometre.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChronometre.Location = New System.Drawing.Point(9, 25)
        Me.lblChronometre.Name = "lblChronometre"
        Me.lblChronometre.Size = New System.Drawing.Size(187, 23)
        Me.lblChronometre.TabIndex = 0
        Me.lblChronometre.Text = "00:00'00"""
        Me.lblChronometre.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btSTA
        '
        Me.btSTA.Location = New System.Drawing.Point(14, 82)
        Me.btSTA.Name = "btSTA"
        Me.btSTA.Size = New System.Drawing.Size(75, 23)
        Me.btSTA.TabIndex = 0
        Me.btSTA.Text = "btSTA"
        Me.btSTA.UseVisualStyleBackColor = True
        '
        'btBOX
        '
        Me.btBOX.Location = New System.Drawing.Point(14, 111)
        Me.btBOX.Name = "btBOX"
        Me.btBOX.Size = New System.Drawing.Size(75, 23)
        Me.btBOX.TabIndex = 1
        Me.btBOX.Text = "btBOX"
        Me.btBOX.UseVisualStyleBackColor = True
        '
        'btManuel
        '
        Me.btManuel.Location = New System.Drawing.Point(14, 140)
        Me.btManuel.Name = "btManuel"
        Me.btManuel.Size = New System.Drawing.Size(75, 23)
        Me.btManuel.TabIndex = 2
        Me.btManuel.Text = "btManuel"
        Me.btManuel.UseVisualStyleBackColor = True
        '
        'gbConnexion
        '
        Me.gbConnexion.Controls.Add(Me.lblPortDistant)
        Me.gbConnexion.Controls.Add(Me.numPortDistant)
        Me.gbConnexion.Controls.Add(Me.lblPortLocal)
        Me.gbConnexion.Controls.Add(Me.numPortLocal)
        Me.gbConnexion.Controls.Add(Me.btRafraichirPortSerie)
        Me.gbConnexion.Controls.Add(Me.rbPortSerie)
        Me.gbConnexion.Controls.Add(Me.lblProtocole)
        Me.gbConnexion.Controls.Add(Me.cbPortSerie)
        Me.gbConnexion.Controls.Add(Me.cbProtocole)
        Me.gbConnexion.Controls.Add(Me.rbAdresseIp)
        Me.gbConnexion.Controls.Add(Me.btConnecter)
        Me.gbConnexion.Controls.Add(Me.ciAdresseIp)
        Me.gbConnexion.Location = New System.Drawing.Point(12, 36)
        Me.gbConnexion.Name = "gbConnexion"
        Me.gbConnexion.Size = New System.Drawing.Size(439, 173)
        Me.gbConnexion.TabIndex = 1
        Me.gbConnexion.TabStop = False
        Me.gbConnexion.Text = "gbConnexion"
        '
        'lblPortDistant
        '
        Me.lblPortDistant.AutoSize = True
        Me.lblPortDistant.Location = New System.Drawing.Point(26, 103)
        Me.lblPortDistant.Name = "lblPortDistant"
        Me.lblPortDistant.Size = New System.Drawing.Size(69, 13)
        Me.lblPortDistant.TabIndex = 170
        Me.lblPortDistant.Text = "lblPortDistant"
        '
        'numPortDistant
        '
        Me.numPortDistant.Location = New System.Drawing.Point(166, 101)
        Me.numPortDistant.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numPortDistant.Name = "numPortDistant"
        Me.numPortDistant.Size = New System.Drawing.Size(75, 20)
        Me.numPortDistant.TabIndex = 6
        '
        'lblPortLocal
        '
        Me.lblPortLocal.AutoSize = True
        Me.lblPortLocal.Location = New System.Drawing.Point(26, 77)
        Me.lblPortLocal.Name = "lblPortLocal"
        Me.lblPortLocal.Size = New System.Drawing.Size(62, 13)
        Me.lblPortLocal.TabIndex = 170
        Me.lblPortLocal.Text = "lblPortLocal"
        '
        'numPortLocal
        '
        Me.numPortLocal.Location = New System.Drawing.Point(166, 75)
        Me.numPortLocal.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numPortLocal.Name = "numPortLocal"
        Me.numPortLocal.Size = New System.Drawing.Size(75, 20)
        Me.numPortLocal.TabIndex = 5
        '
        'btRafraichirPortSerie
        '
        Me.btRafraichirPortSerie.Image = My.Resources.Resources.Rafraichir16x16
        Me.btRafraichirPortSerie.Location = New System.Drawing.Point(247, 17)
        Me.btRafraichirPortSerie.Name = "btRafraichirPortSerie"
        Me.btRafraichirPortSerie.Size = New System.Drawing.Size(32, 23)
        Me.btRafraichirPortSerie.TabIndex = 2
        Me.btRafraichirPortSerie.UseVisualStyleBackColor = True
        '
        'rbPortSerie
        '
        Me.rbPortSerie.AutoSize = True
        Me.rbPortSerie.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbPortSerie.Checked = True
        Me.rbPortSerie.Location = New System.Drawing.Point(9, 19)
        Me.rbPortSerie.Name = "rbPortSerie"
        Me.rbPortSerie.Size = New System.Drawing.Size(77, 17)
        Me.rbPortSerie.TabIndex = 0
        Me.rbPortSerie.TabStop = True
        Me.rbPortSerie.Text = "rbPortSerie"
        Me.rbPortSerie.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbPortSerie.UseVisualStyleBackColor = True
        '
        'lblProtocole
        '
        Me.lblProtocole.AutoSize = True
        Me.lblProtocole.Location = New System.Drawing.Point(3, 143)
        Me.lblProtocole.Margin = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.lblProtocole.Name = "lblProtocole"
        Me.lblProtocole.Size = New System.Drawing.Size(62, 13)
        Me.lblProtocole.TabIndex = 168
        Me.lblProtocole.Text = "lblProtocole"
        '
        'cbPortSerie
        '
        Me.cbPortSerie.ActiverTexteInformation = False
        Me.cbPortSerie.CouleurTexte = System.Drawing.SystemColors.WindowText
        Me.cbPortSerie.CouleurTexteInformation = System.Drawing.Color.Gray
        Me.cbPortSerie.DoubleBuffered = False
        Me.cbPortSerie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPortSerie.FormattingEnabled = True
        Me.cbPortSerie.ImageList = Nothing
        Me.cbPortSerie.ItemHeight = 13
        Me.cbPortSerie.Location = New System.Drawing.Point(166, 18)
        Me.cbPortSerie.Name = "cbPortSerie"
        Me.cbPortSerie.Size = New System.Drawing.Size(75, 21)
        Me.cbPortSerie.TabIndex = 1
        '
        'cbProtocole
        '
        Me.cbProtocole.ActiverTexteInformation = False
        Me.cbProtocole.CouleurTexte = System.Drawing.SystemColors.WindowText
        Me.cbProtocole.CouleurTexteInformation = System.Drawing.Color.Gray
        Me.cbProtocole.DoubleBuffered = False
        Me.cbProtocole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProtocole.FormattingEnabled = True
        Me.cbProtocole.ImageList = Nothing
        Me.cbProtocole.ItemHeight = 13
        Me.cbProtocole.Location = New System.Drawing.Point(166, 140)
        Me.cbProtocole.Name = "cbProtocole"
        Me.cbProtocole.Size = New System.Drawing.Size(170, 21)
        Me.cbProtocole.TabIndex = 7
        '
        'rbAdresseIp
        '
        Me.rbAdresseIp.AutoSize = True
        Me.rbAdresseIp.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbAdresseIp.Location = New System.Drawing.Point(9, 49)
        Me.rbAdresseIp.Name = "rbAdresseIp"
        Me.rbAdresseIp.Size = New System.Drawing.Size(81, 17)
        Me.rbAdresseIp.TabIndex = 3
        Me.rbAdresseIp.Text = "rbAdresseIp"
        Me.rbAdresseIp.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbAdresseIp.UseVisualStyleBackColor = True
        '
        'btConnecter
        '
        Me.btConnecter.Location = New System.Drawing.Point(353, 139)
        Me.btConnecter.Name = "btConnecter"
        Me.btConnecter.Size = New System.Drawing.Size(78, 23)
        Me.btConnecter.TabIndex = 8
        Me.btConnecter.Text = "btConnecter"
        Me.btConnecter.UseVisualStyleBackColor = True
        '
        'ciAdresseIp
        '
        Me.ciAdresseIp.DoubleBuffered = False
        Me.ciAdresseIp.InterceptArrowKeys = False
        Me.ciAdresseIp.Location = New System.Drawing.Point(166, 49)
        Me.ciAdresseIp.Name = "ciAdresseIp"
        Me.ciAdresseIp.Size = New System.Drawing.Size(129, 20)
        Me.ciAdresseIp.TabIndex = 4
        Me.ciAdresseIp.Text = "000 . 000 . 000 . 000"
        Me.ciAdresseIp.Value = CType(resources.GetObject("ciAdresseIp.Value"), System.Net.IPAddress)
        '
        'gbDecodeur
        '
        Me.gbDecodeur.Controls.Add(Me.lblAttenteAck)
        Me.gbDecodeur.Controls.Add(Me.cbBoucleDistant)
        Me.gbDecodeur.Controls.Add(Me.btBoucleDistant)
        Me.gbDecodeur.Controls.Add(Me.btCelluleDistant)
        Me.gbDecodeur.Controls.Add(Me.btCellule)
        Me.gbDecodeur.Controls.Add(Me.btSTA)
        Me.gbDecodeur.Controls.Add(Me.btBOX)
        Me.gbDecodeur.Controls.Add(Me.lblChronometre)
        Me.gbDecodeur.Controls.Add(Me.btManuelDistant)
        Me.gbDecodeur.Controls.Add(Me.btManuel)
        Me.gbDecodeur.Enabled = False
        Me.gbDecodeur.Location = New System.Drawing.Point(12, 215)
        Me.gbDecodeur.Name = "gbDecodeur"
        Me.gbDecodeur.Size = New System.Drawing.Size(208, 202)
        Me.gbDecodeur.TabIndex = 2
        Me.gbDecodeur.TabStop = False
        Me.gbDecodeur.Text = "gbDecodeur"
        '
        'lblAttenteAck
        '
        Me.lblAttenteAck.BackColor = System.Drawing.Color.Red
        Me.lblAttenteAck.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAttenteAck.ForeColor = System.Drawing.Color.White
        Me.lblAttenteAck.Location = New System.Drawing.Point(14, 51)
        Me.lblAttenteAck.Name = "lblAttenteAck"
        Me.lblAttenteAck.Size = New System.Drawing.Size(182, 17)
        Me.lblAttenteAck.TabIndex = 17
        Me.lblAttenteAck.Text = "lblAttenteAck"
        Me.lblAttenteAck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAttenteAck.Visible = False
        '
        'cbBoucleDistant
        '
        Me.cbBoucleDistant.ActiverTexteInformation = False
        Me.cbBoucleDistant.CouleurTexte = System.Drawing.SystemColors.WindowText
        Me.cbBoucleDistant.CouleurTexteInformation = System.Drawing.Color.Gray
        Me.cbBoucleDistant.DoubleBuffered = False
        Me.cbBoucleDistant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBoucleDistant.FormattingEnabled = True
        Me.cbBoucleDistant.ImageList = Nothing
        Me.cbBoucleDistant.ItemHeight = 13
        Me.cbBoucleDistant.Location = New System.Drawing.Point(121, 84)
        Me.cbBoucleDistant.Name = "cbBoucleDistant"
        Me.cbBoucleDistant.Size = New System.Drawing.Size(75, 21)
        Me.cbBoucleDistant.TabIndex = 4
        '
        'btBoucleDistant
        '
        Me.btBoucleDistant.Location = New System.Drawing.Point(121, 111)
        Me.btBoucleDistant.Name = "btBoucleDistant"
        Me.btBoucleDistant.Size = New System.Drawing.Size(75, 23)
        Me.btBoucleDistant.TabIndex = 5
        Me.btBoucleDistant.Text = "btBoucleDistant"
        Me.btBoucleDistant.UseVisualStyleBackColor = True
        '
        'btCelluleDistant
        '
        Me.btCelluleDistant.Location = New System.Drawing.Point(121, 169)
        Me.btCelluleDistant.Name = "btCelluleDistant"
        Me.btCelluleDistant.Size = New System.Drawing.Size(75, 23)
        Me.btCelluleDistant.TabIndex = 7
        Me.btCelluleDistant.Text = "btCelluleDistant"
        Me.btCelluleDistant.UseVisualStyleBackColor = True
        '
        'btCellule
        '
        Me.btCellule.Location = New System.Drawing.Point(14, 169)
        Me.btCellule.Name = "btCellule"
        Me.btCellule.Size = New System.Drawing.Size(75, 23)
        Me.btCellule.TabIndex = 3
        Me.btCellule.Text = "btCellule"
        Me.btCellule.UseVisualStyleBackColor = True
        '
        'btManuelDistant
        '
        Me.btManuelDistant.Location = New System.Drawing.Point(121, 140)
        Me.btManuelDistant.Name = "btManuelDistant"
        Me.btManuelDistant.Size = New System.Drawing.Size(75, 23)
        Me.btManuelDistant.TabIndex = 6
        Me.btManuelDistant.Text = "btManuelDistant"
        Me.btManuelDistant.UseVisualStyleBackColor = True
        '
        'numNiveauBOX
        '
        Me.numNiveauBOX.Location = New System.Drawing.Point(341, 45)
        Me.numNiveauBOX.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numNiveauBOX.Name = "numNiveauBOX"
        Me.numNiveauBOX.Size = New System.Drawing.Size(59, 20)
        Me.numNiveauBOX.TabIndex = 3
        '
        'lblNiveauSTA
        '
        Me.lblNiveauSTA.AutoSize = True
        Me.lblNiveauSTA.Location = New System.Drawing.Point(225, 21)
        Me.lblNiveauSTA.Name = "lblNiveauSTA"
        Me.lblNiveauSTA.Size = New System.Drawing.Size(72, 13)
        Me.lblNiveauSTA.TabIndex = 14
        Me.lblNiveauSTA.Text = "lblNiveauSTA"
        '
        'lblNiveauBOX
        '
        Me.lblNiveauBOX.AutoSize = True
        Me.lblNiveauBOX.Location = New System.Drawing.Point(225, 47)
        Me.lblNiveauBOX.Name = "lblNiveauBOX"
        Me.lblNiveauBOX.Size = New System.Drawing.Size(73, 13)
        Me.lblNiveauBOX.TabIndex = 13
        Me.lblNiveauBOX.Text = "lblNiveauBOX"
        '
        'numNiveauSTA
        '
        Me.numNiveauSTA.Location = New System.Drawing.Point(341, 19)
        Me.numNiveauSTA.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numNiveauSTA.Name = "numNiveauSTA"
        Me.numNiveauSTA.Size = New System.Drawing.Size(59, 20)
        Me.numNiveauSTA.TabIndex = 2
        '
        'chkHeureJour
        '
        Me.chkHeureJour.AutoSize = True
        Me.chkHeureJour.Location = New System.Drawing.Point(228, 82)
        Me.chkHeureJour.Name = "chkHeureJour"
        Me.chkHeureJour.Size = New System.Drawing.Size(93, 17)
        Me.chkHeureJour.TabIndex = 6
        Me.chkHeureJour.Text = "chkHeureJour"
        Me.chkHeureJour.UseVisualStyleBackColor = True
        '
        'numBruitBOX
        '
        Me.numBruitBOX.Location = New System.Drawing.Point(125, 45)
        Me.numBruitBOX.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numBruitBOX.Name = "numBruitBOX"
        Me.numBruitBOX.Size = New System.Drawing.Size(59, 20)
        Me.numBruitBOX.TabIndex = 1
        '
        'lblBruitSTA
        '
        Me.lblBruitSTA.AutoSize = True
        Me.lblBruitSTA.Location = New System.Drawing.Point(11, 21)
        Me.lblBruitSTA.Name = "lblBruitSTA"
        Me.lblBruitSTA.Size = New System.Drawing.Size(59, 13)
        Me.lblBruitSTA.TabIndex = 6
        Me.lblBruitSTA.Text = "lblBruitSTA"
        '
        'lblBruitBOX
        '
        Me.lblBruitBOX.AutoSize = True
        Me.lblBruitBOX.Location = New System.Drawing.Point(11, 47)
        Me.lblBruitBOX.Name = "lblBruitBOX"
        Me.lblBruitBOX.Size = New System.Drawing.Size(60, 13)
        Me.lblBruitBOX.TabIndex = 6
        Me.lblBruitBOX.Text = "lblBruitBOX"
        '
        'numBruitSTA
        '
        Me.numBruitSTA.Location = New System.Drawing.Point(125, 19)
        Me.numBruitSTA.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numBruitSTA.Name = "numBruitSTA"
        Me.numBruitSTA.Size = New System.Drawing.Size(59, 20)
        Me.numBruitSTA.TabIndex = 0
        '
        'lblReception
        '
        Me.lblReception.AutoSize = True
        Me.lblReception.Location = New System.Drawing.Point(6, 116)
        Me.lblReception.Name = "lblReception"
        Me.lblReception.Size = New System.Drawing.Size(66, 13)
        Me.lblReception.TabIndex = 2
        Me.lblReception.Text = "lblReception"
        '
        'lblNiveau
        '
        Me.lblNiveau.AutoSize = True
        Me.lblNiveau.Location = New System.Drawing.Point(6, 87)
        Me.lblNiveau.Name = "lblNiveau"
        Me.lblNiveau.Size = New System.Drawing.Size(51, 13)
        Me.lblNiveau.TabIndex = 2
        Me.lblNiveau.Text = "lblNiveau"
        '
        'chkIncrementerNumero
        '
        Me.chkIncrementerNumero.AutoSize = True
        Me.chkIncrementerNumero.Location = New System.Drawing.Point(9, 49)
        Me.chkIncrementerNumero.Name = "chkIncrementerNumero"
        Me.chkIncrementerNumero.Size = New System.Drawing.Size(137, 17)
        Me.chkIncrementerNumero.TabIndex = 1
        Me.chkIncrementerNumero.Text = "chkIncrementerNumero"
        Me.chkIncrementerNumero.UseVisualStyleBackColor = True
        '
        'numReception
        '
        Me.numReception.Location = New System.Drawing.Point(122, 114)
        Me.numReception.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numReception.Name = "numReception"
        Me.numReception.Size = New System.Drawing.Size(59, 20)
        Me.numReception.TabIndex = 2
        '
        'numNiveau
        '
        Me.numNiveau.Location = New System.Drawing.Point(122, 85)
        Me.numNiveau.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numNiveau.Name = "numNiveau"
        Me.numNiveau.Size = New System.Drawing.Size(59, 20)
        Me.numNiveau.TabIndex = 3
        '
        'lblNumero
        '
        Me.lblNumero.AutoSize = True
        Me.lblNumero.Location = New System.Drawing.Point(6, 21)
        Me.lblNumero.Name = "lblNumero"
        Me.lblNumero.Size = New System.Drawing.Size(54, 13)
        Me.lblNumero.TabIndex = 8
        Me.lblNumero.Text = "lblNumero"
        '
        'numBatterie
        '
        Me.numBatterie.Location = New System.Drawing.Point(122, 143)
        Me.numBatterie.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numBatterie.Name = "numBatterie"
        Me.numBatterie.Size = New System.Drawing.Size(59, 20)
        Me.numBatterie.TabIndex = 4
        '
        'numNumero
        '
        Me.numNumero.Location = New System.Drawing.Point(122, 19)
        Me.numNumero.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numNumero.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numNumero.Name = "numNumero"
        Me.numNumero.Size = New System.Drawing.Size(86, 20)
        Me.numNumero.TabIndex = 0
        Me.numNumero.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblBatterie
        '
        Me.lblBatterie.AutoSize = True
        Me.lblBatterie.Location = New System.Drawing.Point(6, 145)
        Me.lblBatterie.Name = "lblBatterie"
        Me.lblBatterie.Size = New System.Drawing.Size(53, 13)
        Me.lblBatterie.TabIndex = 4
        Me.lblBatterie.Text = "lblBatterie"
        '
        'tsmiLangue
        '
        Me.tsmiLangue.Name = "tsmiLangue"
        Me.tsmiLangue.Size = New System.Drawing.Size(136, 22)
        Me.tsmiLangue.Text = "tsmiLangue"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOutils})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(463, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tsmiOutils
        '
        Me.tsmiOutils.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiLangue})
        Me.tsmiOutils.Name = "tsmiOutils"
        Me.tsmiOutils.Size = New System.Drawing.Size(73, 20)
        Me.tsmiOutils.Text = "tsmiOutils"
        '
        'Timer
        '
        Me.Timer.Interval = 500
        '
        'gbTranspondeur
        '
        Me.gbTranspondeur.Controls.Add(Me.chkAttenteAck)
        Me.gbTranspondeur.Controls.Add(Me.lblReception)
        Me.gbTranspondeur.Controls.Add(Me.lblNumero)
        Me.gbTranspondeur.Controls.Add(Me.lblNiveau)
        Me.gbTranspondeur.Controls.Add(Me.lblBatterie)
        Me.gbTranspondeur.Controls.Add(Me.chkIncrementerNumero)
        Me.gbTranspondeur.Controls.Add(Me.numNumero)
        Me.gbTranspondeur.Controls.Add(Me.numReception)
        Me.gbTranspondeur.Controls.Add(Me.numBatterie)
        Me.gbTranspondeur.Controls.Add(Me.numNiveau)
        Me.gbTranspondeur.Enabled = False
        Me.gbTranspondeur.Location = New System.Drawing.Point(231, 215)
        Me.gbTranspondeur.Name = "gbTranspondeur"
        Me.gbTranspondeur.Size = New System.Drawing.Size(220, 202)
        Me.gbTranspondeur.TabIndex = 3
        Me.gbTranspondeur.TabStop = False
        Me.gbTranspondeur.Text = "gbTranspondeur"
        '
        'chkAttenteAck
        '
        Me.chkAttenteAck.AutoSize = True
        Me.chkAttenteAck.Checked = True
        Me.chkAttenteAck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAttenteAck.Location = New System.Drawing.Point(9, 173)
        Me.chkAttenteAck.Name = "chkAttenteAck"
        Me.chkAttenteAck.Size = New System.Drawing.Size(97, 17)
        Me.chkAttenteAck.TabIndex = 9
        Me.chkAttenteAck.Text = "chkAttenteAck"
        Me.chkAttenteAck.UseVisualStyleBackColor = True
        '
        'gbOptions
        '
        Me.gbOptions.Controls.Add(Me.btArreter)
        Me.gbOptions.Controls.Add(Me.lblBruitSTA)
        Me.gbOptions.Controls.Add(Me.btDemarrer)
        Me.gbOptions.Controls.Add(Me.numNiveauBOX)
        Me.gbOptions.Controls.Add(Me.numBruitSTA)
        Me.gbOptions.Controls.Add(Me.lblNiveauSTA)
        Me.gbOptions.Controls.Add(Me.lblBruitBOX)
        Me.gbOptions.Controls.Add(Me.lblNiveauBOX)
        Me.gbOptions.Controls.Add(Me.numBruitBOX)
        Me.gbOptions.Controls.Add(Me.numNiveauSTA)
        Me.gbOptions.Controls.Add(Me.chkHeureJour)
        Me.gbOptions.Enabled = False
        Me.gbOptions.Location = New System.Drawing.Point(12, 423)
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.Size = New System.Drawing.Size(439, 113)
        Me.gbOptions.TabIndex = 4
        Me.gbOptions.TabStop = False
        Me.gbOptions.Text = "gbOptions"
        '
        'btArreter
        '
        Me.btArreter.Location = New System.Drawing.Point(121, 78)
        Me.btArreter.Name = "btArreter"
        Me.btArreter.Size = New System.Drawing.Size(75, 23)
        Me.btArreter.TabIndex = 5
        Me.btArreter.Text = "btArreter"
        Me.btArreter.UseVisualStyleBackColor = True
        '
        'btDemarrer
        '
        Me.btDemarrer.Location = New System.Drawing.Point(14, 78)
        Me.btDemarrer.Name = "btDemarrer"
        Me.btDemarrer.Size = New System.Drawing.Size(75, 23)
        Me.btDemarrer.TabIndex = 4
        Me.btDemarrer.Text = "btDemarrer"
        Me.btDemarrer.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(463, 569)
        Me.Controls.Add(Me.gbOptions)
        Me.Controls.Add(Me.gbTranspondeur)
        Me.Controls.Add(Me.gbDecodeur)
        Me.Controls.Add(Me.gbConnexion)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.gbConnexion.ResumeLayout(False)
        Me.gbConnexion.PerformLayout()
        CType(Me.numPortDistant, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPortLocal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDecodeur.ResumeLayout(False)
        CType(Me.numNiveauBOX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNiveauSTA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBruitBOX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBruitSTA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numReception, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNiveau, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBatterie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNumero, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.gbTranspondeur.ResumeLayout(False)
        Me.gbTranspondeur.PerformLayout()
        Me.gbOptions.ResumeLayout(False)
        Me.gbOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblChronometre As Label
    Friend WithEvents btSTA As Button
    Friend WithEvents btBOX As Button
    Friend WithEvents btManuel As Button
    Friend WithEvents gbConnexion As GroupBox
    Friend WithEvents btRafraichirPortSerie As Button
    Friend WithEvents rbPortSerie As RadioButton
    Friend WithEvents lblProtocole As Label
    Friend WithEvents cbPortSerie As Syvivex.MyControls.ComboBox
    Friend WithEvents cbProtocole As Syvivex.MyControls.ComboBox
    Friend WithEvents rbAdresseIp As RadioButton
    Friend WithEvents btConnecter As Button
    Friend WithEvents ciAdresseIp As Syvivex.MyControls.IpAddressControl
    Friend WithEvents gbDecodeur As GroupBox
    Friend WithEvents numNiveau As NumericUpDown
    Friend WithEvents numReception As NumericUpDown
    Friend WithEvents lblNiveau As Label
    Friend WithEvents lblReception As Label
    Friend WithEvents numBruitBOX As NumericUpDown
    Friend WithEvents lblBruitBOX As Label
    Friend WithEvents numBruitSTA As NumericUpDown
    Friend WithEvents lblBruitSTA As Label
    Friend WithEvents numBatterie As NumericUpDown
    Friend WithEvents lblBatterie As Label
    Friend WithEvents lblNumero As Label
    Friend WithEvents numNumero As NumericUpDown
    Friend WithEvents chkIncrementerNumero As CheckBox
    Friend WithEvents btBoucleDistant As Button
    Friend WithEvents btCelluleDistant As Button
    Friend WithEvents btCellule As Button
    Friend WithEvents btManuelDistant As Button
    Friend WithEvents tsmiLangue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiOutils As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPortDistant As System.Windows.Forms.Label
    Friend WithEvents numPortDistant As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPortLocal As System.Windows.Forms.Label
    Friend WithEvents numPortLocal As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbBoucleDistant As Syvivex.MyControls.ComboBox
    Friend WithEvents chkHeureJour As System.Windows.Forms.CheckBox
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents gbTranspondeur As GroupBox
    Friend WithEvents numNiveauBOX As NumericUpDown
    Friend WithEvents lblNiveauSTA As Label
    Friend WithEvents lblNiveauBOX As Label
    Friend WithEvents numNiveauSTA As NumericUpDown
    Friend WithEvents lblAttenteAck As Label
    Friend WithEvents gbOptions As GroupBox
    Friend WithEvents btArreter As Button
    Friend WithEvents btDemarrer As Button
    Friend WithEvents chkAttenteAck As CheckBox
End Class
