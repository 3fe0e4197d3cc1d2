Partial Class frmPowerMessung2
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim CustomizableEdges1 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges2 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges3 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges4 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim CustomizableEdges5 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges6 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges7 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges8 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges9 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges10 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges11 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges12 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges13 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges14 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges15 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges16 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges17 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges18 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges19 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges20 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges21 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges22 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges23 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges24 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges25 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges26 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges27 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges28 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges29 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges30 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges31 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges32 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges33 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges34 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges35 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges36 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges37 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges38 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges39 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges40 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges41 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges42 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges43 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim CustomizableEdges44 As Guna.UI2.WinForms.Suite.CustomizableEdges = New Guna.UI2.WinForms.Suite.CustomizableEdges()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPowerMessung2))
        Me.cardToolbar = New Guna.UI2.WinForms.Guna2Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPowerStartStop = New FontAwesome.Sharp.IconButton()
        Me.btnPowerSaveAs = New FontAwesome.Sharp.IconButton()
        Me.btnPowerPrint = New FontAwesome.Sharp.IconButton()
        Me.btnPowerOpenTest = New FontAwesome.Sharp.IconButton()
        Me.btnPowerOpenFolder = New FontAwesome.Sharp.IconButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Guna2Panel3 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblSpacerV1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblResult_calculierte_Wh = New System.Windows.Forms.Label()
        Me.lblResult_calculierte_Wh_Prozent = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblResult_entnommene_Wh = New System.Windows.Forms.Label()
        Me.lblResult_entnommene_Wh_Prozent = New System.Windows.Forms.Label()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblResult_entnommene_Ah = New System.Windows.Forms.Label()
        Me.lblResult_entnommene_Ah_Prozent = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblResult_Watt = New System.Windows.Forms.Label()
        Me.lblResult_Entladestrom = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.lblResult_Akkuspannung = New System.Windows.Forms.Label()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.IconPictureBox3 = New FontAwesome.Sharp.IconPictureBox()
        Me.Guna2Panel4 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Guna2Panel1 = New Guna.UI2.WinForms.Guna2Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cboSpeicher_Intervall = New System.Windows.Forms.ComboBox()
        Me.cboStop_SOC = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblNenn_V = New System.Windows.Forms.Label()
        Me.lblNenn_Ah = New System.Windows.Forms.Label()
        Me.lblNenn_Wh = New System.Windows.Forms.Label()
        Me.cboCPU_Last = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.IconPictureBox2 = New FontAwesome.Sharp.IconPictureBox()
        Me.Guna2Panel2 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cardHeader = New Guna.UI2.WinForms.Guna2Panel()
        Me.lblHelp = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.IconPictureBox1 = New FontAwesome.Sharp.IconPictureBox()
        Me.pnlStatusBox = New Guna.UI2.WinForms.Guna2Panel()
        Me.lblStatusIcon = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblStatusSub = New System.Windows.Forms.Label()
        Me.Guna2Panel17 = New Guna.UI2.WinForms.Guna2Panel()
        Me._htmlPowerAuswertung = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2Panel18 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Guna2Panel15 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblRight_CPU_Last = New System.Windows.Forms.Label()
        Me.IconPictureBox9 = New FontAwesome.Sharp.IconPictureBox()
        Me.Guna2Panel16 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Guna2Panel13 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.lblRight_Max_Leistung = New System.Windows.Forms.Label()
        Me.IconPictureBox8 = New FontAwesome.Sharp.IconPictureBox()
        Me.Guna2Panel14 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Guna2Panel11 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.lblRight_AVG_Leistung = New System.Windows.Forms.Label()
        Me.IconPictureBox7 = New FontAwesome.Sharp.IconPictureBox()
        Me.Guna2Panel12 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Guna2Panel9 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.lblRight_Entladezeit = New System.Windows.Forms.Label()
        Me.IconPictureBox6 = New FontAwesome.Sharp.IconPictureBox()
        Me.Guna2Panel10 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Guna2Panel7 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblRight_Restlaufzeit = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.IconPictureBox5 = New FontAwesome.Sharp.IconPictureBox()
        Me.Guna2Panel8 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Guna2Panel5 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Guna2ProgressBar_SOC = New Guna.UI2.WinForms.Guna2ProgressBar()
        Me.lblRight_SOC = New System.Windows.Forms.Label()
        Me.IconPictureBox_PowerStatus = New FontAwesome.Sharp.IconPictureBox()
        Me.Guna2Panel6 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cardToolbar.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Guna2Panel3.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IconPictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel4.SuspendLayout()
        Me.Guna2Panel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.IconPictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel2.SuspendLayout()
        Me.cardHeader.SuspendLayout()
        CType(Me.IconPictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStatusBox.SuspendLayout()
        Me.Guna2Panel17.SuspendLayout()
        Me.Guna2Panel18.SuspendLayout()
        Me.Guna2Panel15.SuspendLayout()
        CType(Me.IconPictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel16.SuspendLayout()
        Me.Guna2Panel13.SuspendLayout()
        CType(Me.IconPictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel14.SuspendLayout()
        Me.Guna2Panel11.SuspendLayout()
        CType(Me.IconPictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel12.SuspendLayout()
        Me.Guna2Panel9.SuspendLayout()
        CType(Me.IconPictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel10.SuspendLayout()
        Me.Guna2Panel7.SuspendLayout()
        CType(Me.IconPictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel8.SuspendLayout()
        Me.Guna2Panel5.SuspendLayout()
        CType(Me.IconPictureBox_PowerStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'cardToolbar
        '
        Me.cardToolbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cardToolbar.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.cardToolbar.BorderRadius = 10
        Me.cardToolbar.BorderThickness = 1
        Me.cardToolbar.Controls.Add(Me.TableLayoutPanel1)
        Me.cardToolbar.CustomizableEdges = CustomizableEdges1
        Me.cardToolbar.FillColor = System.Drawing.Color.White
        Me.cardToolbar.Location = New System.Drawing.Point(25, 15)
        Me.cardToolbar.Margin = New System.Windows.Forms.Padding(4)
        Me.cardToolbar.Name = "cardToolbar"
        Me.cardToolbar.Padding = New System.Windows.Forms.Padding(5)
        Me.cardToolbar.ShadowDecoration.CustomizableEdges = CustomizableEdges2
        Me.cardToolbar.Size = New System.Drawing.Size(1575, 61)
        Me.cardToolbar.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnPowerStartStop, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnPowerSaveAs, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnPowerPrint, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnPowerOpenTest, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnPowerOpenFolder, 4, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1565, 51)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'btnPowerStartStop
        '
        Me.btnPowerStartStop.AutoSize = True
        Me.btnPowerStartStop.BackColor = System.Drawing.Color.White
        Me.btnPowerStartStop.FlatAppearance.BorderSize = 0
        Me.btnPowerStartStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPowerStartStop.IconChar = FontAwesome.Sharp.IconChar.Play
        Me.btnPowerStartStop.IconColor = System.Drawing.Color.LimeGreen
        Me.btnPowerStartStop.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.btnPowerStartStop.IconSize = 28
        Me.btnPowerStartStop.Location = New System.Drawing.Point(3, 3)
        Me.btnPowerStartStop.Name = "btnPowerStartStop"
        Me.btnPowerStartStop.Size = New System.Drawing.Size(160, 44)
        Me.btnPowerStartStop.TabIndex = 0
        Me.btnPowerStartStop.Text = "Test starten"
        Me.btnPowerStartStop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPowerStartStop.UseVisualStyleBackColor = False
        '
        'btnPowerSaveAs
        '
        Me.btnPowerSaveAs.AutoSize = True
        Me.btnPowerSaveAs.BackColor = System.Drawing.Color.White
        Me.btnPowerSaveAs.FlatAppearance.BorderSize = 0
        Me.btnPowerSaveAs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPowerSaveAs.IconChar = FontAwesome.Sharp.IconChar.FloppyDisk
        Me.btnPowerSaveAs.IconColor = System.Drawing.Color.CornflowerBlue
        Me.btnPowerSaveAs.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.btnPowerSaveAs.IconSize = 28
        Me.btnPowerSaveAs.Location = New System.Drawing.Point(169, 3)
        Me.btnPowerSaveAs.Name = "btnPowerSaveAs"
        Me.btnPowerSaveAs.Size = New System.Drawing.Size(173, 44)
        Me.btnPowerSaveAs.TabIndex = 2
        Me.btnPowerSaveAs.Text = "Speichern unter"
        Me.btnPowerSaveAs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPowerSaveAs.UseVisualStyleBackColor = False
        '
        'btnPowerPrint
        '
        Me.btnPowerPrint.AutoSize = True
        Me.btnPowerPrint.BackColor = System.Drawing.Color.White
        Me.btnPowerPrint.FlatAppearance.BorderSize = 0
        Me.btnPowerPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPowerPrint.IconChar = FontAwesome.Sharp.IconChar.Print
        Me.btnPowerPrint.IconColor = System.Drawing.Color.CornflowerBlue
        Me.btnPowerPrint.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.btnPowerPrint.IconSize = 28
        Me.btnPowerPrint.Location = New System.Drawing.Point(348, 3)
        Me.btnPowerPrint.Name = "btnPowerPrint"
        Me.btnPowerPrint.Size = New System.Drawing.Size(144, 44)
        Me.btnPowerPrint.TabIndex = 3
        Me.btnPowerPrint.Text = "Drucken"
        Me.btnPowerPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPowerPrint.UseVisualStyleBackColor = False
        '
        'btnPowerOpenTest
        '
        Me.btnPowerOpenTest.AutoSize = True
        Me.btnPowerOpenTest.BackColor = System.Drawing.Color.White
        Me.btnPowerOpenTest.FlatAppearance.BorderSize = 0
        Me.btnPowerOpenTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPowerOpenTest.IconChar = FontAwesome.Sharp.IconChar.FolderOpen
        Me.btnPowerOpenTest.IconColor = System.Drawing.Color.Orange
        Me.btnPowerOpenTest.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.btnPowerOpenTest.IconSize = 28
        Me.btnPowerOpenTest.Location = New System.Drawing.Point(498, 3)
        Me.btnPowerOpenTest.Name = "btnPowerOpenTest"
        Me.btnPowerOpenTest.Size = New System.Drawing.Size(144, 44)
        Me.btnPowerOpenTest.TabIndex = 4
        Me.btnPowerOpenTest.Text = "Test öffnen"
        Me.btnPowerOpenTest.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPowerOpenTest.UseVisualStyleBackColor = False
        '
        'btnPowerOpenFolder
        '
        Me.btnPowerOpenFolder.AutoSize = True
        Me.btnPowerOpenFolder.BackColor = System.Drawing.Color.White
        Me.btnPowerOpenFolder.FlatAppearance.BorderSize = 0
        Me.btnPowerOpenFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPowerOpenFolder.IconChar = FontAwesome.Sharp.IconChar.FolderClosed
        Me.btnPowerOpenFolder.IconColor = System.Drawing.Color.Orange
        Me.btnPowerOpenFolder.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.btnPowerOpenFolder.IconSize = 28
        Me.btnPowerOpenFolder.Location = New System.Drawing.Point(648, 3)
        Me.btnPowerOpenFolder.Name = "btnPowerOpenFolder"
        Me.btnPowerOpenFolder.Size = New System.Drawing.Size(163, 44)
        Me.btnPowerOpenFolder.TabIndex = 5
        Me.btnPowerOpenFolder.Text = "Ordner öffnen"
        Me.btnPowerOpenFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPowerOpenFolder.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(25, 90)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Guna2Panel3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Guna2Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cardHeader)
        Me.SplitContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Guna2Panel17)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel6)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Guna2Panel15)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel5)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Guna2Panel13)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Guna2Panel11)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Guna2Panel9)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Guna2Panel7)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Guna2Panel5)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer1.Size = New System.Drawing.Size(1575, 826)
        Me.SplitContainer1.SplitterDistance = 1125
        Me.SplitContainer1.SplitterWidth = 24
        Me.SplitContainer1.TabIndex = 2
        '
        'Guna2Panel3
        '
        Me.Guna2Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Guna2Panel3.BorderRadius = 12
        Me.Guna2Panel3.BorderThickness = 1
        Me.Guna2Panel3.Controls.Add(Me.Label29)
        Me.Guna2Panel3.Controls.Add(Me.Label28)
        Me.Guna2Panel3.Controls.Add(Me.Label27)
        Me.Guna2Panel3.Controls.Add(Me.lblSpacerV1)
        Me.Guna2Panel3.Controls.Add(Me.TableLayoutPanel7)
        Me.Guna2Panel3.Controls.Add(Me.TableLayoutPanel6)
        Me.Guna2Panel3.Controls.Add(Me.TableLayoutPanel5)
        Me.Guna2Panel3.Controls.Add(Me.TableLayoutPanel4)
        Me.Guna2Panel3.Controls.Add(Me.TableLayoutPanel3)
        Me.Guna2Panel3.Controls.Add(Me.Chart1)
        Me.Guna2Panel3.Controls.Add(Me.Label21)
        Me.Guna2Panel3.Controls.Add(Me.Label22)
        Me.Guna2Panel3.Controls.Add(Me.IconPictureBox3)
        Me.Guna2Panel3.Controls.Add(Me.Guna2Panel4)
        Me.Guna2Panel3.CustomizableEdges = CustomizableEdges3
        Me.Guna2Panel3.FillColor = System.Drawing.Color.White
        Me.Guna2Panel3.Location = New System.Drawing.Point(0, 297)
        Me.Guna2Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel3.Name = "Guna2Panel3"
        Me.Guna2Panel3.ShadowDecoration.CustomizableEdges = CustomizableEdges4
        Me.Guna2Panel3.Size = New System.Drawing.Size(1125, 525)
        Me.Guna2Panel3.TabIndex = 5
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Gainsboro
        Me.Label29.Location = New System.Drawing.Point(547, 51)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(1, 146)
        Me.Label29.TabIndex = 15
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Gainsboro
        Me.Label28.Location = New System.Drawing.Point(341, 52)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(1, 146)
        Me.Label28.TabIndex = 14
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Gainsboro
        Me.Label27.Location = New System.Drawing.Point(169, 51)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(1, 146)
        Me.Label27.TabIndex = 13
        '
        'lblSpacerV1
        '
        Me.lblSpacerV1.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSpacerV1.Location = New System.Drawing.Point(741, 51)
        Me.lblSpacerV1.Name = "lblSpacerV1"
        Me.lblSpacerV1.Size = New System.Drawing.Size(1, 146)
        Me.lblSpacerV1.TabIndex = 12
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel7.ColumnCount = 1
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.Label26, 0, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.lblResult_calculierte_Wh, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.lblResult_calculierte_Wh_Prozent, 0, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.Label20, 0, 0)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(761, 51)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 4
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(168, 150)
        Me.TableLayoutPanel7.TabIndex = 11
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label26.Location = New System.Drawing.Point(3, 75)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(87, 21)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Prozentual"
        '
        'lblResult_calculierte_Wh
        '
        Me.lblResult_calculierte_Wh.AutoSize = True
        Me.lblResult_calculierte_Wh.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult_calculierte_Wh.ForeColor = System.Drawing.Color.DarkOliveGreen
        Me.lblResult_calculierte_Wh.Location = New System.Drawing.Point(3, 30)
        Me.lblResult_calculierte_Wh.Name = "lblResult_calculierte_Wh"
        Me.lblResult_calculierte_Wh.Size = New System.Drawing.Size(90, 32)
        Me.lblResult_calculierte_Wh.TabIndex = 2
        Me.lblResult_calculierte_Wh.Text = "0,0 Wh"
        '
        'lblResult_calculierte_Wh_Prozent
        '
        Me.lblResult_calculierte_Wh_Prozent.AutoSize = True
        Me.lblResult_calculierte_Wh_Prozent.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult_calculierte_Wh_Prozent.ForeColor = System.Drawing.Color.DarkOliveGreen
        Me.lblResult_calculierte_Wh_Prozent.Location = New System.Drawing.Point(3, 105)
        Me.lblResult_calculierte_Wh_Prozent.Name = "lblResult_calculierte_Wh_Prozent"
        Me.lblResult_calculierte_Wh_Prozent.Size = New System.Drawing.Size(73, 32)
        Me.lblResult_calculierte_Wh_Prozent.TabIndex = 3
        Me.lblResult_calculierte_Wh_Prozent.Text = "0,0 %"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.Location = New System.Drawing.Point(3, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(146, 21)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Kalkulierte Energie"
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.Label18, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label19, 0, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.lblResult_entnommene_Wh, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.lblResult_entnommene_Wh_Prozent, 0, 3)
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(567, 51)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 4
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(168, 150)
        Me.TableLayoutPanel6.TabIndex = 10
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label18.Location = New System.Drawing.Point(3, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(129, 21)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Entnom. Energie"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label19.Location = New System.Drawing.Point(3, 75)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(87, 21)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Prozentual"
        '
        'lblResult_entnommene_Wh
        '
        Me.lblResult_entnommene_Wh.AutoSize = True
        Me.lblResult_entnommene_Wh.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult_entnommene_Wh.ForeColor = System.Drawing.Color.Teal
        Me.lblResult_entnommene_Wh.Location = New System.Drawing.Point(3, 30)
        Me.lblResult_entnommene_Wh.Name = "lblResult_entnommene_Wh"
        Me.lblResult_entnommene_Wh.Size = New System.Drawing.Size(90, 32)
        Me.lblResult_entnommene_Wh.TabIndex = 2
        Me.lblResult_entnommene_Wh.Text = "0,0 Wh"
        '
        'lblResult_entnommene_Wh_Prozent
        '
        Me.lblResult_entnommene_Wh_Prozent.AutoSize = True
        Me.lblResult_entnommene_Wh_Prozent.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult_entnommene_Wh_Prozent.ForeColor = System.Drawing.Color.Teal
        Me.lblResult_entnommene_Wh_Prozent.Location = New System.Drawing.Point(3, 105)
        Me.lblResult_entnommene_Wh_Prozent.Name = "lblResult_entnommene_Wh_Prozent"
        Me.lblResult_entnommene_Wh_Prozent.Size = New System.Drawing.Size(73, 32)
        Me.lblResult_entnommene_Wh_Prozent.TabIndex = 3
        Me.lblResult_entnommene_Wh_Prozent.Text = "0,0 %"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.Label16, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Label17, 0, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.lblResult_entnommene_Ah, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.lblResult_entnommene_Ah_Prozent, 0, 3)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(354, 51)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 4
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(187, 150)
        Me.TableLayoutPanel5.TabIndex = 9
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(3, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(141, 21)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Entnom. Kapazität"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.Location = New System.Drawing.Point(3, 75)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(87, 21)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Prozentual"
        '
        'lblResult_entnommene_Ah
        '
        Me.lblResult_entnommene_Ah.AutoSize = True
        Me.lblResult_entnommene_Ah.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult_entnommene_Ah.ForeColor = System.Drawing.Color.Navy
        Me.lblResult_entnommene_Ah.Location = New System.Drawing.Point(3, 30)
        Me.lblResult_entnommene_Ah.Name = "lblResult_entnommene_Ah"
        Me.lblResult_entnommene_Ah.Size = New System.Drawing.Size(83, 32)
        Me.lblResult_entnommene_Ah.TabIndex = 2
        Me.lblResult_entnommene_Ah.Text = "0,0 Ah"
        '
        'lblResult_entnommene_Ah_Prozent
        '
        Me.lblResult_entnommene_Ah_Prozent.AutoSize = True
        Me.lblResult_entnommene_Ah_Prozent.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult_entnommene_Ah_Prozent.ForeColor = System.Drawing.Color.Navy
        Me.lblResult_entnommene_Ah_Prozent.Location = New System.Drawing.Point(3, 105)
        Me.lblResult_entnommene_Ah_Prozent.Name = "lblResult_entnommene_Ah_Prozent"
        Me.lblResult_entnommene_Ah_Prozent.Size = New System.Drawing.Size(73, 32)
        Me.lblResult_entnommene_Ah_Prozent.TabIndex = 3
        Me.lblResult_entnommene_Ah_Prozent.Text = "0,0 %"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label14, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label15, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.lblResult_Watt, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblResult_Entladestrom, 0, 3)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(192, 51)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 4
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(143, 150)
        Me.TableLayoutPanel4.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label14.Location = New System.Drawing.Point(3, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 21)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Leistung"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(3, 75)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(107, 21)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Entladestrom"
        '
        'lblResult_Watt
        '
        Me.lblResult_Watt.AutoSize = True
        Me.lblResult_Watt.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult_Watt.ForeColor = System.Drawing.Color.MediumPurple
        Me.lblResult_Watt.Location = New System.Drawing.Point(3, 30)
        Me.lblResult_Watt.Name = "lblResult_Watt"
        Me.lblResult_Watt.Size = New System.Drawing.Size(89, 32)
        Me.lblResult_Watt.TabIndex = 2
        Me.lblResult_Watt.Text = "0,00 W"
        '
        'lblResult_Entladestrom
        '
        Me.lblResult_Entladestrom.AutoSize = True
        Me.lblResult_Entladestrom.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult_Entladestrom.ForeColor = System.Drawing.Color.MediumPurple
        Me.lblResult_Entladestrom.Location = New System.Drawing.Point(3, 105)
        Me.lblResult_Entladestrom.Name = "lblResult_Entladestrom"
        Me.lblResult_Entladestrom.Size = New System.Drawing.Size(82, 32)
        Me.lblResult_Entladestrom.TabIndex = 3
        Me.lblResult_Entladestrom.Text = "0,00 A"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label12, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label13, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.lblResult, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblResult_Akkuspannung, 0, 3)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(25, 51)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(143, 150)
        Me.TableLayoutPanel3.TabIndex = 7
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(73, 21)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Ergebnis"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Segoe UI Semibold", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.Location = New System.Drawing.Point(3, 75)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(117, 21)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Akkuspannung"
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult.ForeColor = System.Drawing.Color.Green
        Me.lblResult.Location = New System.Drawing.Point(3, 30)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(64, 32)
        Me.lblResult.TabIndex = 2
        Me.lblResult.Text = "läuft"
        '
        'lblResult_Akkuspannung
        '
        Me.lblResult_Akkuspannung.AutoSize = True
        Me.lblResult_Akkuspannung.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult_Akkuspannung.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblResult_Akkuspannung.Location = New System.Drawing.Point(3, 105)
        Me.lblResult_Akkuspannung.Name = "lblResult_Akkuspannung"
        Me.lblResult_Akkuspannung.Size = New System.Drawing.Size(81, 32)
        Me.lblResult_Akkuspannung.TabIndex = 3
        Me.lblResult_Akkuspannung.Text = "0,00 V"
        '
        'Chart1
        '
        Me.Chart1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(11, 201)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(1102, 321)
        Me.Chart1.TabIndex = 6
        Me.Chart1.Text = "Chart1"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Gainsboro
        Me.Label21.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label21.Location = New System.Drawing.Point(25, 41)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(904, 1)
        Me.Label21.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.White
        Me.Label22.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(58, 12)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(99, 24)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "Live-Werte"
        '
        'IconPictureBox3
        '
        Me.IconPictureBox3.BackColor = System.Drawing.Color.White
        Me.IconPictureBox3.ForeColor = System.Drawing.Color.Crimson
        Me.IconPictureBox3.IconChar = FontAwesome.Sharp.IconChar.ChartLine
        Me.IconPictureBox3.IconColor = System.Drawing.Color.Crimson
        Me.IconPictureBox3.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox3.IconSize = 24
        Me.IconPictureBox3.Location = New System.Drawing.Point(25, 12)
        Me.IconPictureBox3.Name = "IconPictureBox3"
        Me.IconPictureBox3.Size = New System.Drawing.Size(24, 24)
        Me.IconPictureBox3.TabIndex = 4
        Me.IconPictureBox3.TabStop = False
        '
        'Guna2Panel4
        '
        Me.Guna2Panel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel4.BorderRadius = 10
        Me.Guna2Panel4.Controls.Add(Me.Label23)
        Me.Guna2Panel4.Controls.Add(Me.Label24)
        Me.Guna2Panel4.Controls.Add(Me.Label25)
        Me.Guna2Panel4.CustomizableEdges = CustomizableEdges5
        Me.Guna2Panel4.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Guna2Panel4.Location = New System.Drawing.Point(4168, 27)
        Me.Guna2Panel4.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel4.Name = "Guna2Panel4"
        Me.Guna2Panel4.ShadowDecoration.CustomizableEdges = CustomizableEdges6
        Me.Guna2Panel4.Size = New System.Drawing.Size(390, 84)
        Me.Guna2Panel4.TabIndex = 3
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(21, 18)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(51, 48)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "✓"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(84, 14)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(285, 33)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Bereit"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(84, 45)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(285, 27)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "Standby noch nicht aktiv"
        '
        'Guna2Panel1
        '
        Me.Guna2Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Guna2Panel1.BorderRadius = 12
        Me.Guna2Panel1.BorderThickness = 1
        Me.Guna2Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.Guna2Panel1.Controls.Add(Me.Label1)
        Me.Guna2Panel1.Controls.Add(Me.Label2)
        Me.Guna2Panel1.Controls.Add(Me.IconPictureBox2)
        Me.Guna2Panel1.Controls.Add(Me.Guna2Panel2)
        Me.Guna2Panel1.CustomizableEdges = CustomizableEdges7
        Me.Guna2Panel1.FillColor = System.Drawing.Color.White
        Me.Guna2Panel1.Location = New System.Drawing.Point(0, 127)
        Me.Guna2Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel1.Name = "Guna2Panel1"
        Me.Guna2Panel1.ShadowDecoration.CustomizableEdges = CustomizableEdges8
        Me.Guna2Panel1.Size = New System.Drawing.Size(1125, 150)
        Me.Guna2Panel1.TabIndex = 4
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.ColumnCount = 6
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666666!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666666!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666666!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666666!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666666!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666666!))
        Me.TableLayoutPanel2.Controls.Add(Me.cboSpeicher_Intervall, 5, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cboStop_SOC, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label7, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label8, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label9, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label10, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label11, 5, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblNenn_V, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblNenn_Ah, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblNenn_Wh, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cboCPU_Last, 4, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(8, 53)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.Padding = New System.Windows.Forms.Padding(0, 0, 24, 0)
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(945, 78)
        Me.TableLayoutPanel2.TabIndex = 6
        '
        'cboSpeicher_Intervall
        '
        Me.cboSpeicher_Intervall.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboSpeicher_Intervall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSpeicher_Intervall.FormattingEnabled = True
        Me.cboSpeicher_Intervall.Items.AddRange(New Object() {"10 s", "15 s", "20 s", "25 s", "30 s", "60 s"})
        Me.cboSpeicher_Intervall.Location = New System.Drawing.Point(768, 42)
        Me.cboSpeicher_Intervall.Name = "cboSpeicher_Intervall"
        Me.cboSpeicher_Intervall.Size = New System.Drawing.Size(150, 33)
        Me.cboSpeicher_Intervall.TabIndex = 11
        '
        'cboStop_SOC
        '
        Me.cboStop_SOC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboStop_SOC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStop_SOC.FormattingEnabled = True
        Me.cboStop_SOC.Items.AddRange(New Object() {"5%", "10%", "15%", "20%", "25%", "30%"})
        Me.cboStop_SOC.Location = New System.Drawing.Point(462, 42)
        Me.cboStop_SOC.Name = "cboStop_SOC"
        Me.cboStop_SOC.Size = New System.Drawing.Size(147, 33)
        Me.cboStop_SOC.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(147, 39)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Nennspannung"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(156, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(147, 39)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Nennkapazität"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(309, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(147, 39)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Nennenergie"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(462, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(147, 39)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Stop bei SOC"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(615, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(147, 39)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "CPU-Last"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.Location = New System.Drawing.Point(768, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 39)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Speicherintervall"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblNenn_V
        '
        Me.lblNenn_V.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNenn_V.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblNenn_V.Location = New System.Drawing.Point(3, 39)
        Me.lblNenn_V.Name = "lblNenn_V"
        Me.lblNenn_V.Size = New System.Drawing.Size(147, 39)
        Me.lblNenn_V.TabIndex = 6
        Me.lblNenn_V.Text = "0,0 V"
        Me.lblNenn_V.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNenn_Ah
        '
        Me.lblNenn_Ah.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNenn_Ah.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblNenn_Ah.Location = New System.Drawing.Point(156, 39)
        Me.lblNenn_Ah.Name = "lblNenn_Ah"
        Me.lblNenn_Ah.Size = New System.Drawing.Size(147, 39)
        Me.lblNenn_Ah.TabIndex = 7
        Me.lblNenn_Ah.Text = "0,0 Ah"
        Me.lblNenn_Ah.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNenn_Wh
        '
        Me.lblNenn_Wh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNenn_Wh.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblNenn_Wh.Location = New System.Drawing.Point(309, 39)
        Me.lblNenn_Wh.Name = "lblNenn_Wh"
        Me.lblNenn_Wh.Size = New System.Drawing.Size(147, 39)
        Me.lblNenn_Wh.TabIndex = 8
        Me.lblNenn_Wh.Text = "0,0 Wh"
        Me.lblNenn_Wh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboCPU_Last
        '
        Me.cboCPU_Last.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboCPU_Last.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCPU_Last.FormattingEnabled = True
        Me.cboCPU_Last.Items.AddRange(New Object() {"20%", "25%", "30%", "35%", "40%", "45%", "50%", "55%", "60%", "65%", "70%", "75%", "80%"})
        Me.cboCPU_Last.Location = New System.Drawing.Point(615, 42)
        Me.cboCPU_Last.Name = "cboCPU_Last"
        Me.cboCPU_Last.Size = New System.Drawing.Size(147, 33)
        Me.cboCPU_Last.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gainsboro
        Me.Label1.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label1.Location = New System.Drawing.Point(25, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(904, 1)
        Me.Label1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(58, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(135, 24)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Test-Parameter"
        '
        'IconPictureBox2
        '
        Me.IconPictureBox2.BackColor = System.Drawing.Color.White
        Me.IconPictureBox2.ForeColor = System.Drawing.Color.SteelBlue
        Me.IconPictureBox2.IconChar = FontAwesome.Sharp.IconChar.Buffer
        Me.IconPictureBox2.IconColor = System.Drawing.Color.SteelBlue
        Me.IconPictureBox2.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox2.IconSize = 24
        Me.IconPictureBox2.Location = New System.Drawing.Point(25, 12)
        Me.IconPictureBox2.Name = "IconPictureBox2"
        Me.IconPictureBox2.Size = New System.Drawing.Size(24, 24)
        Me.IconPictureBox2.TabIndex = 4
        Me.IconPictureBox2.TabStop = False
        '
        'Guna2Panel2
        '
        Me.Guna2Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel2.BorderRadius = 10
        Me.Guna2Panel2.Controls.Add(Me.Label3)
        Me.Guna2Panel2.Controls.Add(Me.Label4)
        Me.Guna2Panel2.Controls.Add(Me.Label5)
        Me.Guna2Panel2.CustomizableEdges = CustomizableEdges9
        Me.Guna2Panel2.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Guna2Panel2.Location = New System.Drawing.Point(3412, 27)
        Me.Guna2Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel2.Name = "Guna2Panel2"
        Me.Guna2Panel2.ShadowDecoration.CustomizableEdges = CustomizableEdges10
        Me.Guna2Panel2.Size = New System.Drawing.Size(390, 84)
        Me.Guna2Panel2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(21, 18)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 48)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "✓"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(84, 14)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(285, 33)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Bereit"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(84, 45)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(285, 27)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Standby noch nicht aktiv"
        '
        'cardHeader
        '
        Me.cardHeader.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.cardHeader.BorderRadius = 12
        Me.cardHeader.BorderThickness = 1
        Me.cardHeader.Controls.Add(Me.lblHelp)
        Me.cardHeader.Controls.Add(Me.lblTitle)
        Me.cardHeader.Controls.Add(Me.IconPictureBox1)
        Me.cardHeader.Controls.Add(Me.pnlStatusBox)
        Me.cardHeader.CustomizableEdges = CustomizableEdges11
        Me.cardHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.cardHeader.FillColor = System.Drawing.Color.White
        Me.cardHeader.Location = New System.Drawing.Point(0, 0)
        Me.cardHeader.Margin = New System.Windows.Forms.Padding(4)
        Me.cardHeader.Name = "cardHeader"
        Me.cardHeader.ShadowDecoration.CustomizableEdges = CustomizableEdges12
        Me.cardHeader.Size = New System.Drawing.Size(1125, 116)
        Me.cardHeader.TabIndex = 3
        '
        'lblHelp
        '
        Me.lblHelp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHelp.BackColor = System.Drawing.Color.White
        Me.lblHelp.ForeColor = System.Drawing.Color.DimGray
        Me.lblHelp.Location = New System.Drawing.Point(131, 56)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(973, 54)
        Me.lblHelp.TabIndex = 3
        Me.lblHelp.Text = "Belastungstest mit CPU-Last, maximaler Displayhelligkeit, Standby-Sperre " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "und 10-Seku" &
    "nden-Speicherung."
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.White
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 17.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(128, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(357, 46)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Power-Akkumessung"
        '
        'IconPictureBox1
        '
        Me.IconPictureBox1.BackColor = System.Drawing.Color.White
        Me.IconPictureBox1.ForeColor = System.Drawing.Color.Firebrick
        Me.IconPictureBox1.IconChar = FontAwesome.Sharp.IconChar.Bolt
        Me.IconPictureBox1.IconColor = System.Drawing.Color.Firebrick
        Me.IconPictureBox1.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox1.IconSize = 96
        Me.IconPictureBox1.Location = New System.Drawing.Point(25, 12)
        Me.IconPictureBox1.Name = "IconPictureBox1"
        Me.IconPictureBox1.Size = New System.Drawing.Size(97, 96)
        Me.IconPictureBox1.TabIndex = 4
        Me.IconPictureBox1.TabStop = False
        '
        'pnlStatusBox
        '
        Me.pnlStatusBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStatusBox.BorderRadius = 10
        Me.pnlStatusBox.Controls.Add(Me.lblStatusIcon)
        Me.pnlStatusBox.Controls.Add(Me.lblStatus)
        Me.pnlStatusBox.Controls.Add(Me.lblStatusSub)
        Me.pnlStatusBox.CustomizableEdges = CustomizableEdges13
        Me.pnlStatusBox.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.pnlStatusBox.Location = New System.Drawing.Point(2656, 27)
        Me.pnlStatusBox.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlStatusBox.Name = "pnlStatusBox"
        Me.pnlStatusBox.ShadowDecoration.CustomizableEdges = CustomizableEdges14
        Me.pnlStatusBox.Size = New System.Drawing.Size(390, 84)
        Me.pnlStatusBox.TabIndex = 3
        '
        'lblStatusIcon
        '
        Me.lblStatusIcon.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.lblStatusIcon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.lblStatusIcon.Location = New System.Drawing.Point(21, 18)
        Me.lblStatusIcon.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatusIcon.Name = "lblStatusIcon"
        Me.lblStatusIcon.Size = New System.Drawing.Size(51, 48)
        Me.lblStatusIcon.TabIndex = 0
        Me.lblStatusIcon.Text = "✓"
        Me.lblStatusIcon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(84, 14)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(285, 33)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "Bereit"
        '
        'lblStatusSub
        '
        Me.lblStatusSub.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.lblStatusSub.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.lblStatusSub.Location = New System.Drawing.Point(84, 45)
        Me.lblStatusSub.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatusSub.Name = "lblStatusSub"
        Me.lblStatusSub.Size = New System.Drawing.Size(285, 27)
        Me.lblStatusSub.TabIndex = 2
        Me.lblStatusSub.Text = "Standby noch nicht aktiv"
        '
        'Guna2Panel17
        '
        Me.Guna2Panel17.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Guna2Panel17.BorderRadius = 12
        Me.Guna2Panel17.BorderThickness = 1
        Me.Guna2Panel17.Controls.Add(Me._htmlPowerAuswertung)
        Me.Guna2Panel17.Controls.Add(Me.Guna2Panel18)
        Me.Guna2Panel17.CustomizableEdges = CustomizableEdges15
        Me.Guna2Panel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel17.FillColor = System.Drawing.Color.White
        Me.Guna2Panel17.Location = New System.Drawing.Point(0, 714)
        Me.Guna2Panel17.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel17.Name = "Guna2Panel17"
        Me.Guna2Panel17.ShadowDecoration.CustomizableEdges = CustomizableEdges16
        Me.Guna2Panel17.Size = New System.Drawing.Size(426, 112)
        Me.Guna2Panel17.TabIndex = 23
        '
        '_htmlPowerAuswertung
        '
        Me._htmlPowerAuswertung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._htmlPowerAuswertung.AutoSize = False
        Me._htmlPowerAuswertung.BackColor = System.Drawing.Color.Transparent
        Me._htmlPowerAuswertung.Location = New System.Drawing.Point(17, 21)
        Me._htmlPowerAuswertung.Name = "_htmlPowerAuswertung"
        Me._htmlPowerAuswertung.Size = New System.Drawing.Size(392, 78)
        Me._htmlPowerAuswertung.TabIndex = 4
        Me._htmlPowerAuswertung.Text = "Details"
        '
        'Guna2Panel18
        '
        Me.Guna2Panel18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel18.BorderRadius = 10
        Me.Guna2Panel18.Controls.Add(Me.Label57)
        Me.Guna2Panel18.Controls.Add(Me.Label58)
        Me.Guna2Panel18.Controls.Add(Me.Label59)
        Me.Guna2Panel18.CustomizableEdges = CustomizableEdges17
        Me.Guna2Panel18.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Guna2Panel18.Location = New System.Drawing.Point(4905, 27)
        Me.Guna2Panel18.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel18.Name = "Guna2Panel18"
        Me.Guna2Panel18.ShadowDecoration.CustomizableEdges = CustomizableEdges18
        Me.Guna2Panel18.Size = New System.Drawing.Size(390, 84)
        Me.Guna2Panel18.TabIndex = 3
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label57.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label57.Location = New System.Drawing.Point(21, 18)
        Me.Label57.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(51, 48)
        Me.Label57.TabIndex = 0
        Me.Label57.Text = "✓"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label58
        '
        Me.Label58.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label58.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label58.Location = New System.Drawing.Point(84, 14)
        Me.Label58.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(285, 33)
        Me.Label58.TabIndex = 1
        Me.Label58.Text = "Bereit"
        '
        'Label59
        '
        Me.Label59.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.Label59.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label59.Location = New System.Drawing.Point(84, 45)
        Me.Label59.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(285, 27)
        Me.Label59.TabIndex = 2
        Me.Label59.Text = "Standby noch nicht aktiv"
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 699)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(426, 15)
        Me.Panel6.TabIndex = 22
        '
        'Guna2Panel15
        '
        Me.Guna2Panel15.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Guna2Panel15.BorderRadius = 12
        Me.Guna2Panel15.BorderThickness = 1
        Me.Guna2Panel15.Controls.Add(Me.Label30)
        Me.Guna2Panel15.Controls.Add(Me.lblRight_CPU_Last)
        Me.Guna2Panel15.Controls.Add(Me.IconPictureBox9)
        Me.Guna2Panel15.Controls.Add(Me.Guna2Panel16)
        Me.Guna2Panel15.CustomizableEdges = CustomizableEdges19
        Me.Guna2Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel15.FillColor = System.Drawing.Color.White
        Me.Guna2Panel15.Location = New System.Drawing.Point(0, 601)
        Me.Guna2Panel15.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel15.Name = "Guna2Panel15"
        Me.Guna2Panel15.ShadowDecoration.CustomizableEdges = CustomizableEdges20
        Me.Guna2Panel15.Size = New System.Drawing.Size(426, 98)
        Me.Guna2Panel15.TabIndex = 21
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.White
        Me.Label30.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.DimGray
        Me.Label30.Location = New System.Drawing.Point(82, 12)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(91, 28)
        Me.Label30.TabIndex = 5
        Me.Label30.Text = "CPU-Last"
        '
        'lblRight_CPU_Last
        '
        Me.lblRight_CPU_Last.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRight_CPU_Last.AutoSize = True
        Me.lblRight_CPU_Last.BackColor = System.Drawing.Color.White
        Me.lblRight_CPU_Last.Font = New System.Drawing.Font("Segoe UI Semibold", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblRight_CPU_Last.ForeColor = System.Drawing.Color.Black
        Me.lblRight_CPU_Last.Location = New System.Drawing.Point(82, 35)
        Me.lblRight_CPU_Last.Name = "lblRight_CPU_Last"
        Me.lblRight_CPU_Last.Size = New System.Drawing.Size(74, 45)
        Me.lblRight_CPU_Last.TabIndex = 6
        Me.lblRight_CPU_Last.Text = "0 %"
        Me.lblRight_CPU_Last.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IconPictureBox9
        '
        Me.IconPictureBox9.BackColor = System.Drawing.Color.White
        Me.IconPictureBox9.ForeColor = System.Drawing.Color.Firebrick
        Me.IconPictureBox9.IconChar = FontAwesome.Sharp.IconChar.Microchip
        Me.IconPictureBox9.IconColor = System.Drawing.Color.Firebrick
        Me.IconPictureBox9.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox9.IconSize = 48
        Me.IconPictureBox9.Location = New System.Drawing.Point(25, 21)
        Me.IconPictureBox9.Name = "IconPictureBox9"
        Me.IconPictureBox9.Size = New System.Drawing.Size(48, 48)
        Me.IconPictureBox9.TabIndex = 4
        Me.IconPictureBox9.TabStop = False
        '
        'Guna2Panel16
        '
        Me.Guna2Panel16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel16.BorderRadius = 10
        Me.Guna2Panel16.Controls.Add(Me.Label42)
        Me.Guna2Panel16.Controls.Add(Me.Label47)
        Me.Guna2Panel16.Controls.Add(Me.Label52)
        Me.Guna2Panel16.CustomizableEdges = CustomizableEdges21
        Me.Guna2Panel16.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Guna2Panel16.Location = New System.Drawing.Point(4453, 27)
        Me.Guna2Panel16.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel16.Name = "Guna2Panel16"
        Me.Guna2Panel16.ShadowDecoration.CustomizableEdges = CustomizableEdges22
        Me.Guna2Panel16.Size = New System.Drawing.Size(390, 84)
        Me.Guna2Panel16.TabIndex = 3
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label42.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label42.Location = New System.Drawing.Point(21, 18)
        Me.Label42.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(51, 48)
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "✓"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label47.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label47.Location = New System.Drawing.Point(84, 14)
        Me.Label47.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(285, 33)
        Me.Label47.TabIndex = 1
        Me.Label47.Text = "Bereit"
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.Label52.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label52.Location = New System.Drawing.Point(84, 45)
        Me.Label52.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(285, 27)
        Me.Label52.TabIndex = 2
        Me.Label52.Text = "Standby noch nicht aktiv"
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 586)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(426, 15)
        Me.Panel5.TabIndex = 20
        '
        'Guna2Panel13
        '
        Me.Guna2Panel13.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Guna2Panel13.BorderRadius = 12
        Me.Guna2Panel13.BorderThickness = 1
        Me.Guna2Panel13.Controls.Add(Me.Label51)
        Me.Guna2Panel13.Controls.Add(Me.lblRight_Max_Leistung)
        Me.Guna2Panel13.Controls.Add(Me.IconPictureBox8)
        Me.Guna2Panel13.Controls.Add(Me.Guna2Panel14)
        Me.Guna2Panel13.CustomizableEdges = CustomizableEdges23
        Me.Guna2Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel13.FillColor = System.Drawing.Color.White
        Me.Guna2Panel13.Location = New System.Drawing.Point(0, 488)
        Me.Guna2Panel13.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel13.Name = "Guna2Panel13"
        Me.Guna2Panel13.ShadowDecoration.CustomizableEdges = CustomizableEdges24
        Me.Guna2Panel13.Size = New System.Drawing.Size(426, 98)
        Me.Guna2Panel13.TabIndex = 19
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.White
        Me.Label51.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.Color.DimGray
        Me.Label51.Location = New System.Drawing.Point(82, 12)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(131, 28)
        Me.Label51.TabIndex = 5
        Me.Label51.Text = "Max. Leistung"
        '
        'lblRight_Max_Leistung
        '
        Me.lblRight_Max_Leistung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRight_Max_Leistung.AutoSize = True
        Me.lblRight_Max_Leistung.BackColor = System.Drawing.Color.White
        Me.lblRight_Max_Leistung.Font = New System.Drawing.Font("Segoe UI Semibold", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblRight_Max_Leistung.ForeColor = System.Drawing.Color.Black
        Me.lblRight_Max_Leistung.Location = New System.Drawing.Point(82, 35)
        Me.lblRight_Max_Leistung.Name = "lblRight_Max_Leistung"
        Me.lblRight_Max_Leistung.Size = New System.Drawing.Size(162, 45)
        Me.lblRight_Max_Leistung.TabIndex = 6
        Me.lblRight_Max_Leistung.Text = "0,00 Watt"
        Me.lblRight_Max_Leistung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IconPictureBox8
        '
        Me.IconPictureBox8.BackColor = System.Drawing.Color.White
        Me.IconPictureBox8.ForeColor = System.Drawing.Color.Red
        Me.IconPictureBox8.IconChar = FontAwesome.Sharp.IconChar.SquareUpRight
        Me.IconPictureBox8.IconColor = System.Drawing.Color.Red
        Me.IconPictureBox8.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox8.IconSize = 48
        Me.IconPictureBox8.Location = New System.Drawing.Point(25, 21)
        Me.IconPictureBox8.Name = "IconPictureBox8"
        Me.IconPictureBox8.Size = New System.Drawing.Size(48, 48)
        Me.IconPictureBox8.TabIndex = 4
        Me.IconPictureBox8.TabStop = False
        '
        'Guna2Panel14
        '
        Me.Guna2Panel14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel14.BorderRadius = 10
        Me.Guna2Panel14.Controls.Add(Me.Label53)
        Me.Guna2Panel14.Controls.Add(Me.Label54)
        Me.Guna2Panel14.Controls.Add(Me.Label55)
        Me.Guna2Panel14.CustomizableEdges = CustomizableEdges25
        Me.Guna2Panel14.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Guna2Panel14.Location = New System.Drawing.Point(4228, 27)
        Me.Guna2Panel14.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel14.Name = "Guna2Panel14"
        Me.Guna2Panel14.ShadowDecoration.CustomizableEdges = CustomizableEdges26
        Me.Guna2Panel14.Size = New System.Drawing.Size(390, 84)
        Me.Guna2Panel14.TabIndex = 3
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label53.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label53.Location = New System.Drawing.Point(21, 18)
        Me.Label53.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(51, 48)
        Me.Label53.TabIndex = 0
        Me.Label53.Text = "✓"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label54.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label54.Location = New System.Drawing.Point(84, 14)
        Me.Label54.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(285, 33)
        Me.Label54.TabIndex = 1
        Me.Label54.Text = "Bereit"
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.Label55.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label55.Location = New System.Drawing.Point(84, 45)
        Me.Label55.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(285, 27)
        Me.Label55.TabIndex = 2
        Me.Label55.Text = "Standby noch nicht aktiv"
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 473)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(426, 15)
        Me.Panel4.TabIndex = 18
        '
        'Guna2Panel11
        '
        Me.Guna2Panel11.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Guna2Panel11.BorderRadius = 12
        Me.Guna2Panel11.BorderThickness = 1
        Me.Guna2Panel11.Controls.Add(Me.Label43)
        Me.Guna2Panel11.Controls.Add(Me.lblRight_AVG_Leistung)
        Me.Guna2Panel11.Controls.Add(Me.IconPictureBox7)
        Me.Guna2Panel11.Controls.Add(Me.Guna2Panel12)
        Me.Guna2Panel11.CustomizableEdges = CustomizableEdges27
        Me.Guna2Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel11.FillColor = System.Drawing.Color.White
        Me.Guna2Panel11.Location = New System.Drawing.Point(0, 375)
        Me.Guna2Panel11.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel11.Name = "Guna2Panel11"
        Me.Guna2Panel11.ShadowDecoration.CustomizableEdges = CustomizableEdges28
        Me.Guna2Panel11.Size = New System.Drawing.Size(426, 98)
        Me.Guna2Panel11.TabIndex = 17
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.White
        Me.Label43.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.DimGray
        Me.Label43.Location = New System.Drawing.Point(82, 12)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(109, 28)
        Me.Label43.TabIndex = 5
        Me.Label43.Text = "∅ Leistung"
        '
        'lblRight_AVG_Leistung
        '
        Me.lblRight_AVG_Leistung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRight_AVG_Leistung.AutoSize = True
        Me.lblRight_AVG_Leistung.BackColor = System.Drawing.Color.White
        Me.lblRight_AVG_Leistung.Font = New System.Drawing.Font("Segoe UI Semibold", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblRight_AVG_Leistung.ForeColor = System.Drawing.Color.Black
        Me.lblRight_AVG_Leistung.Location = New System.Drawing.Point(82, 35)
        Me.lblRight_AVG_Leistung.Name = "lblRight_AVG_Leistung"
        Me.lblRight_AVG_Leistung.Size = New System.Drawing.Size(162, 45)
        Me.lblRight_AVG_Leistung.TabIndex = 6
        Me.lblRight_AVG_Leistung.Text = "0,00 Watt"
        Me.lblRight_AVG_Leistung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IconPictureBox7
        '
        Me.IconPictureBox7.BackColor = System.Drawing.Color.White
        Me.IconPictureBox7.ForeColor = System.Drawing.Color.DarkOrange
        Me.IconPictureBox7.IconChar = FontAwesome.Sharp.IconChar.Computer
        Me.IconPictureBox7.IconColor = System.Drawing.Color.DarkOrange
        Me.IconPictureBox7.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox7.IconSize = 48
        Me.IconPictureBox7.Location = New System.Drawing.Point(25, 21)
        Me.IconPictureBox7.Name = "IconPictureBox7"
        Me.IconPictureBox7.Size = New System.Drawing.Size(48, 48)
        Me.IconPictureBox7.TabIndex = 4
        Me.IconPictureBox7.TabStop = False
        '
        'Guna2Panel12
        '
        Me.Guna2Panel12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel12.BorderRadius = 10
        Me.Guna2Panel12.Controls.Add(Me.Label48)
        Me.Guna2Panel12.Controls.Add(Me.Label49)
        Me.Guna2Panel12.Controls.Add(Me.Label50)
        Me.Guna2Panel12.CustomizableEdges = CustomizableEdges29
        Me.Guna2Panel12.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Guna2Panel12.Location = New System.Drawing.Point(4003, 27)
        Me.Guna2Panel12.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel12.Name = "Guna2Panel12"
        Me.Guna2Panel12.ShadowDecoration.CustomizableEdges = CustomizableEdges30
        Me.Guna2Panel12.Size = New System.Drawing.Size(390, 84)
        Me.Guna2Panel12.TabIndex = 3
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label48.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label48.Location = New System.Drawing.Point(21, 18)
        Me.Label48.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(51, 48)
        Me.Label48.TabIndex = 0
        Me.Label48.Text = "✓"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label49.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label49.Location = New System.Drawing.Point(84, 14)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(285, 33)
        Me.Label49.TabIndex = 1
        Me.Label49.Text = "Bereit"
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.Label50.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label50.Location = New System.Drawing.Point(84, 45)
        Me.Label50.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(285, 27)
        Me.Label50.TabIndex = 2
        Me.Label50.Text = "Standby noch nicht aktiv"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 360)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(426, 15)
        Me.Panel3.TabIndex = 16
        '
        'Guna2Panel9
        '
        Me.Guna2Panel9.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Guna2Panel9.BorderRadius = 12
        Me.Guna2Panel9.BorderThickness = 1
        Me.Guna2Panel9.Controls.Add(Me.Label41)
        Me.Guna2Panel9.Controls.Add(Me.lblRight_Entladezeit)
        Me.Guna2Panel9.Controls.Add(Me.IconPictureBox6)
        Me.Guna2Panel9.Controls.Add(Me.Guna2Panel10)
        Me.Guna2Panel9.CustomizableEdges = CustomizableEdges31
        Me.Guna2Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel9.FillColor = System.Drawing.Color.White
        Me.Guna2Panel9.Location = New System.Drawing.Point(0, 262)
        Me.Guna2Panel9.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel9.Name = "Guna2Panel9"
        Me.Guna2Panel9.ShadowDecoration.CustomizableEdges = CustomizableEdges32
        Me.Guna2Panel9.Size = New System.Drawing.Size(426, 98)
        Me.Guna2Panel9.TabIndex = 13
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.White
        Me.Label41.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.DimGray
        Me.Label41.Location = New System.Drawing.Point(82, 12)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(108, 28)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "Entladezeit"
        '
        'lblRight_Entladezeit
        '
        Me.lblRight_Entladezeit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRight_Entladezeit.AutoSize = True
        Me.lblRight_Entladezeit.BackColor = System.Drawing.Color.White
        Me.lblRight_Entladezeit.Font = New System.Drawing.Font("Segoe UI Semibold", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblRight_Entladezeit.ForeColor = System.Drawing.Color.Black
        Me.lblRight_Entladezeit.Location = New System.Drawing.Point(82, 35)
        Me.lblRight_Entladezeit.Name = "lblRight_Entladezeit"
        Me.lblRight_Entladezeit.Size = New System.Drawing.Size(144, 45)
        Me.lblRight_Entladezeit.TabIndex = 6
        Me.lblRight_Entladezeit.Text = "00:00:00"
        Me.lblRight_Entladezeit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IconPictureBox6
        '
        Me.IconPictureBox6.BackColor = System.Drawing.Color.White
        Me.IconPictureBox6.ForeColor = System.Drawing.Color.Crimson
        Me.IconPictureBox6.IconChar = FontAwesome.Sharp.IconChar.Clock
        Me.IconPictureBox6.IconColor = System.Drawing.Color.Crimson
        Me.IconPictureBox6.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox6.IconSize = 48
        Me.IconPictureBox6.Location = New System.Drawing.Point(25, 21)
        Me.IconPictureBox6.Name = "IconPictureBox6"
        Me.IconPictureBox6.Size = New System.Drawing.Size(48, 48)
        Me.IconPictureBox6.TabIndex = 4
        Me.IconPictureBox6.TabStop = False
        '
        'Guna2Panel10
        '
        Me.Guna2Panel10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel10.BorderRadius = 10
        Me.Guna2Panel10.Controls.Add(Me.Label44)
        Me.Guna2Panel10.Controls.Add(Me.Label45)
        Me.Guna2Panel10.Controls.Add(Me.Label46)
        Me.Guna2Panel10.CustomizableEdges = CustomizableEdges33
        Me.Guna2Panel10.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Guna2Panel10.Location = New System.Drawing.Point(3573, 27)
        Me.Guna2Panel10.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel10.Name = "Guna2Panel10"
        Me.Guna2Panel10.ShadowDecoration.CustomizableEdges = CustomizableEdges34
        Me.Guna2Panel10.Size = New System.Drawing.Size(390, 84)
        Me.Guna2Panel10.TabIndex = 3
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label44.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label44.Location = New System.Drawing.Point(21, 18)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(51, 48)
        Me.Label44.TabIndex = 0
        Me.Label44.Text = "✓"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label45.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label45.Location = New System.Drawing.Point(84, 14)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(285, 33)
        Me.Label45.TabIndex = 1
        Me.Label45.Text = "Bereit"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.Label46.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label46.Location = New System.Drawing.Point(84, 45)
        Me.Label46.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(285, 27)
        Me.Label46.TabIndex = 2
        Me.Label46.Text = "Standby noch nicht aktiv"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 247)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(426, 15)
        Me.Panel2.TabIndex = 10
        '
        'Guna2Panel7
        '
        Me.Guna2Panel7.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Guna2Panel7.BorderRadius = 12
        Me.Guna2Panel7.BorderThickness = 1
        Me.Guna2Panel7.Controls.Add(Me.Label36)
        Me.Guna2Panel7.Controls.Add(Me.lblRight_Restlaufzeit)
        Me.Guna2Panel7.Controls.Add(Me.Label35)
        Me.Guna2Panel7.Controls.Add(Me.IconPictureBox5)
        Me.Guna2Panel7.Controls.Add(Me.Guna2Panel8)
        Me.Guna2Panel7.CustomizableEdges = CustomizableEdges35
        Me.Guna2Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel7.FillColor = System.Drawing.Color.White
        Me.Guna2Panel7.Location = New System.Drawing.Point(0, 131)
        Me.Guna2Panel7.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel7.Name = "Guna2Panel7"
        Me.Guna2Panel7.ShadowDecoration.CustomizableEdges = CustomizableEdges36
        Me.Guna2Panel7.Size = New System.Drawing.Size(426, 116)
        Me.Guna2Panel7.TabIndex = 9
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.White
        Me.Label36.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.DimGray
        Me.Label36.Location = New System.Drawing.Point(82, 12)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(211, 28)
        Me.Label36.TabIndex = 5
        Me.Label36.Text = "Restlaufzeit (geschätzt)"
        '
        'lblRight_Restlaufzeit
        '
        Me.lblRight_Restlaufzeit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRight_Restlaufzeit.AutoSize = True
        Me.lblRight_Restlaufzeit.BackColor = System.Drawing.Color.White
        Me.lblRight_Restlaufzeit.Font = New System.Drawing.Font("Segoe UI Semibold", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblRight_Restlaufzeit.ForeColor = System.Drawing.Color.Black
        Me.lblRight_Restlaufzeit.Location = New System.Drawing.Point(82, 35)
        Me.lblRight_Restlaufzeit.Name = "lblRight_Restlaufzeit"
        Me.lblRight_Restlaufzeit.Size = New System.Drawing.Size(144, 45)
        Me.lblRight_Restlaufzeit.TabIndex = 6
        Me.lblRight_Restlaufzeit.Text = "00:00:00"
        Me.lblRight_Restlaufzeit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label35
        '
        Me.Label35.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.White
        Me.Label35.ForeColor = System.Drawing.Color.Gray
        Me.Label35.Location = New System.Drawing.Point(82, 84)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(212, 25)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "basierend auf ∅ Leistung"
        '
        'IconPictureBox5
        '
        Me.IconPictureBox5.BackColor = System.Drawing.Color.White
        Me.IconPictureBox5.ForeColor = System.Drawing.Color.SteelBlue
        Me.IconPictureBox5.IconChar = FontAwesome.Sharp.IconChar.ClockRotateLeft
        Me.IconPictureBox5.IconColor = System.Drawing.Color.SteelBlue
        Me.IconPictureBox5.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox5.IconSize = 48
        Me.IconPictureBox5.Location = New System.Drawing.Point(25, 21)
        Me.IconPictureBox5.Name = "IconPictureBox5"
        Me.IconPictureBox5.Size = New System.Drawing.Size(48, 48)
        Me.IconPictureBox5.TabIndex = 4
        Me.IconPictureBox5.TabStop = False
        '
        'Guna2Panel8
        '
        Me.Guna2Panel8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel8.BorderRadius = 10
        Me.Guna2Panel8.Controls.Add(Me.Label37)
        Me.Guna2Panel8.Controls.Add(Me.Label38)
        Me.Guna2Panel8.Controls.Add(Me.Label39)
        Me.Guna2Panel8.CustomizableEdges = CustomizableEdges37
        Me.Guna2Panel8.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Guna2Panel8.Location = New System.Drawing.Point(3143, 27)
        Me.Guna2Panel8.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel8.Name = "Guna2Panel8"
        Me.Guna2Panel8.ShadowDecoration.CustomizableEdges = CustomizableEdges38
        Me.Guna2Panel8.Size = New System.Drawing.Size(390, 84)
        Me.Guna2Panel8.TabIndex = 3
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label37.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label37.Location = New System.Drawing.Point(21, 18)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(51, 48)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "✓"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label38.Location = New System.Drawing.Point(84, 14)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(285, 33)
        Me.Label38.TabIndex = 1
        Me.Label38.Text = "Bereit"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.Label39.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label39.Location = New System.Drawing.Point(84, 45)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(285, 27)
        Me.Label39.TabIndex = 2
        Me.Label39.Text = "Standby noch nicht aktiv"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 116)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(426, 15)
        Me.Panel1.TabIndex = 5
        '
        'Guna2Panel5
        '
        Me.Guna2Panel5.BorderColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Guna2Panel5.BorderRadius = 12
        Me.Guna2Panel5.BorderThickness = 1
        Me.Guna2Panel5.Controls.Add(Me.Label31)
        Me.Guna2Panel5.Controls.Add(Me.Guna2ProgressBar_SOC)
        Me.Guna2Panel5.Controls.Add(Me.lblRight_SOC)
        Me.Guna2Panel5.Controls.Add(Me.IconPictureBox_PowerStatus)
        Me.Guna2Panel5.Controls.Add(Me.Guna2Panel6)
        Me.Guna2Panel5.CustomizableEdges = CustomizableEdges39
        Me.Guna2Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel5.FillColor = System.Drawing.Color.White
        Me.Guna2Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel5.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel5.Name = "Guna2Panel5"
        Me.Guna2Panel5.ShadowDecoration.CustomizableEdges = CustomizableEdges40
        Me.Guna2Panel5.Size = New System.Drawing.Size(426, 116)
        Me.Guna2Panel5.TabIndex = 4
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.White
        Me.Label31.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.DimGray
        Me.Label31.Location = New System.Drawing.Point(82, 12)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(50, 28)
        Me.Label31.TabIndex = 5
        Me.Label31.Text = "SOC"
        '
        'Guna2ProgressBar_SOC
        '
        Me.Guna2ProgressBar_SOC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2ProgressBar_SOC.CustomizableEdges = CustomizableEdges41
        Me.Guna2ProgressBar_SOC.Location = New System.Drawing.Point(87, 86)
        Me.Guna2ProgressBar_SOC.Name = "Guna2ProgressBar_SOC"
        Me.Guna2ProgressBar_SOC.ShadowDecoration.CustomizableEdges = CustomizableEdges42
        Me.Guna2ProgressBar_SOC.Size = New System.Drawing.Size(306, 10)
        Me.Guna2ProgressBar_SOC.TabIndex = 6
        Me.Guna2ProgressBar_SOC.Text = "Guna2ProgressBar1"
        Me.Guna2ProgressBar_SOC.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        '
        'lblRight_SOC
        '
        Me.lblRight_SOC.BackColor = System.Drawing.Color.White
        Me.lblRight_SOC.Font = New System.Drawing.Font("Segoe UI Semibold", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblRight_SOC.ForeColor = System.Drawing.Color.Black
        Me.lblRight_SOC.Location = New System.Drawing.Point(82, 35)
        Me.lblRight_SOC.Name = "lblRight_SOC"
        Me.lblRight_SOC.Size = New System.Drawing.Size(327, 48)
        Me.lblRight_SOC.TabIndex = 3
        Me.lblRight_SOC.Text = "0 %"
        '
        'IconPictureBox_PowerStatus
        '
        Me.IconPictureBox_PowerStatus.BackColor = System.Drawing.Color.White
        Me.IconPictureBox_PowerStatus.ForeColor = System.Drawing.Color.Green
        Me.IconPictureBox_PowerStatus.IconChar = FontAwesome.Sharp.IconChar.BatteryThreeQuarters
        Me.IconPictureBox_PowerStatus.IconColor = System.Drawing.Color.Green
        Me.IconPictureBox_PowerStatus.IconFont = FontAwesome.Sharp.IconFont.Auto
        Me.IconPictureBox_PowerStatus.IconSize = 48
        Me.IconPictureBox_PowerStatus.Location = New System.Drawing.Point(25, 21)
        Me.IconPictureBox_PowerStatus.Name = "IconPictureBox_PowerStatus"
        Me.IconPictureBox_PowerStatus.Size = New System.Drawing.Size(48, 48)
        Me.IconPictureBox_PowerStatus.TabIndex = 4
        Me.IconPictureBox_PowerStatus.TabStop = False
        '
        'Guna2Panel6
        '
        Me.Guna2Panel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel6.BorderRadius = 10
        Me.Guna2Panel6.Controls.Add(Me.Label32)
        Me.Guna2Panel6.Controls.Add(Me.Label33)
        Me.Guna2Panel6.Controls.Add(Me.Label34)
        Me.Guna2Panel6.CustomizableEdges = CustomizableEdges43
        Me.Guna2Panel6.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Guna2Panel6.Location = New System.Drawing.Point(2713, 27)
        Me.Guna2Panel6.Margin = New System.Windows.Forms.Padding(4)
        Me.Guna2Panel6.Name = "Guna2Panel6"
        Me.Guna2Panel6.ShadowDecoration.CustomizableEdges = CustomizableEdges44
        Me.Guna2Panel6.Size = New System.Drawing.Size(390, 84)
        Me.Guna2Panel6.TabIndex = 3
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Segoe UI Symbol", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label32.Location = New System.Drawing.Point(21, 18)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(51, 48)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "✓"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label33.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label33.Location = New System.Drawing.Point(84, 14)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(285, 33)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Bereit"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Segoe UI", 8.3!)
        Me.Label34.ForeColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(84, 45)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(285, 27)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "Standby noch nicht aktiv"
        '
        'frmPowerMessung2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1626, 938)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.cardToolbar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPowerMessung2"
        Me.Text = "Akku-Power Test"
        Me.cardToolbar.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Guna2Panel3.ResumeLayout(False)
        Me.Guna2Panel3.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IconPictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel4.ResumeLayout(False)
        Me.Guna2Panel1.ResumeLayout(False)
        Me.Guna2Panel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.IconPictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel2.ResumeLayout(False)
        Me.cardHeader.ResumeLayout(False)
        Me.cardHeader.PerformLayout()
        CType(Me.IconPictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStatusBox.ResumeLayout(False)
        Me.Guna2Panel17.ResumeLayout(False)
        Me.Guna2Panel18.ResumeLayout(False)
        Me.Guna2Panel15.ResumeLayout(False)
        Me.Guna2Panel15.PerformLayout()
        CType(Me.IconPictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel16.ResumeLayout(False)
        Me.Guna2Panel13.ResumeLayout(False)
        Me.Guna2Panel13.PerformLayout()
        CType(Me.IconPictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel14.ResumeLayout(False)
        Me.Guna2Panel11.ResumeLayout(False)
        Me.Guna2Panel11.PerformLayout()
        CType(Me.IconPictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel12.ResumeLayout(False)
        Me.Guna2Panel9.ResumeLayout(False)
        Me.Guna2Panel9.PerformLayout()
        CType(Me.IconPictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel10.ResumeLayout(False)
        Me.Guna2Panel7.ResumeLayout(False)
        Me.Guna2Panel7.PerformLayout()
        CType(Me.IconPictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel8.ResumeLayout(False)
        Me.Guna2Panel5.ResumeLayout(False)
        Me.Guna2Panel5.PerformLayout()
        CType(Me.IconPictureBox_PowerStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
