<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FImportExport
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FImportExport))
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.lbAnzahl = New System.Windows.Forms.Label()
        Me.cmdKostNeu = New System.Windows.Forms.Button()
        Me.cmdKostVorh = New System.Windows.Forms.Button()
        Me.dgKosten = New TORTERIO.TORTERIO_DataGridView()
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsAlle = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsKeine = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpBis = New System.Windows.Forms.DateTimePicker()
        Me.dtpAB = New System.Windows.Forms.DateTimePicker()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.tbImport = New System.Windows.Forms.TextBox()
        Me.cmdImpAuswahl = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lbReportUeberschrift = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabImport = New System.Windows.Forms.TabPage()
        Me.lblDuplikate = New System.Windows.Forms.Label()
        Me.lblLaengenWarnung = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkPadKostenstelle = New System.Windows.Forms.CheckBox()
        Me.DataGridFilterBox1 = New TORTERIO.DataGridFilterBox()
        Me.cmdKostenstelleNameUnterschiedlich = New System.Windows.Forms.Button()
        Me.tbStellen = New System.Windows.Forms.NumericUpDown()
        Me.lblKostenstelleLength = New System.Windows.Forms.Label()
        Me.cmdKostNichtVorh = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabExport = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dtpExportAb = New System.Windows.Forms.DateTimePicker()
        Me.dtpExportBis = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.tbExportpfad = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdFolder = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgKosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cms.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabImport.SuspendLayout()
        CType(Me.tbStellen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(19, 58)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(1732, 4)
        Me.TableLayoutPanel3.TabIndex = 120
        '
        'lbAnzahl
        '
        Me.lbAnzahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbAnzahl.AutoSize = True
        Me.lbAnzahl.Location = New System.Drawing.Point(1347, 188)
        Me.lbAnzahl.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbAnzahl.Name = "lbAnzahl"
        Me.lbAnzahl.Size = New System.Drawing.Size(59, 17)
        Me.lbAnzahl.TabIndex = 119
        Me.lbAnzahl.Text = "Anzahl: "
        '
        'cmdKostNeu
        '
        Me.cmdKostNeu.Location = New System.Drawing.Point(23, 106)
        Me.cmdKostNeu.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdKostNeu.Name = "cmdKostNeu"
        Me.cmdKostNeu.Size = New System.Drawing.Size(467, 28)
        Me.cmdKostNeu.TabIndex = 118
        Me.cmdKostNeu.Text = "Welche Kostenstellen sind neu im csv File"
        Me.cmdKostNeu.UseVisualStyleBackColor = True
        '
        'cmdKostVorh
        '
        Me.cmdKostVorh.Location = New System.Drawing.Point(23, 70)
        Me.cmdKostVorh.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdKostVorh.Name = "cmdKostVorh"
        Me.cmdKostVorh.Size = New System.Drawing.Size(467, 28)
        Me.cmdKostVorh.TabIndex = 117
        Me.cmdKostVorh.Text = "Welche Kostenstellen sind  bereits in der Datenbank vorhanden"
        Me.cmdKostVorh.UseVisualStyleBackColor = True
        '
        'dgKosten
        '
        Me.dgKosten.AllowUserToAddRows = False
        Me.dgKosten.AllowUserToDeleteRows = False
        Me.dgKosten.AllowUserToOrderColumns = True
        Me.dgKosten.AllowUserToResizeRows = False
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.dgKosten.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgKosten.BackgroundColor = System.Drawing.Color.Gray
        Me.dgKosten.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgKosten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgKosten.ContextMenuStrip = Me.cms
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgKosten.EnableHeadersVisualStyles = False
        Me.dgKosten.Location = New System.Drawing.Point(23, 177)
        Me.dgKosten.Margin = New System.Windows.Forms.Padding(0)
        Me.dgKosten.MultiSelect = False
        Me.dgKosten.Name = "dgKosten"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgKosten.RowHeadersWidth = 25
        Me.dgKosten.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgKosten.ShowEditingIcon = False
        Me.dgKosten.Size = New System.Drawing.Size(1732, 576)
        Me.dgKosten.TabIndex = 116
        '
        'cms
        '
        Me.cms.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsAlle, Me.cmsKeine})
        Me.cms.Name = "cms"
        Me.cms.Size = New System.Drawing.Size(191, 52)
        '
        'cmsAlle
        '
        Me.cmsAlle.Name = "cmsAlle"
        Me.cmsAlle.Size = New System.Drawing.Size(190, 24)
        Me.cmsAlle.Text = "Alle Auswählen"
        '
        'cmsKeine
        '
        Me.cmsKeine.Name = "cmsKeine"
        Me.cmsKeine.Size = New System.Drawing.Size(190, 24)
        Me.cmsKeine.Text = "Keine Auswählen"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 825)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(145, 17)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Kostenstelle gültig bis"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 796)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(143, 17)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Kostenstelle gültig ab"
        '
        'dtpBis
        '
        Me.dtpBis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBis.Location = New System.Drawing.Point(271, 821)
        Me.dtpBis.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dtpBis.Name = "dtpBis"
        Me.dtpBis.Size = New System.Drawing.Size(121, 22)
        Me.dtpBis.TabIndex = 5
        '
        'dtpAB
        '
        Me.dtpAB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpAB.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpAB.Location = New System.Drawing.Point(271, 789)
        Me.dtpAB.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dtpAB.Name = "dtpAB"
        Me.dtpAB.Size = New System.Drawing.Size(121, 22)
        Me.dtpAB.TabIndex = 4
        '
        'cmdImport
        '
        Me.cmdImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImport.Location = New System.Drawing.Point(1617, 818)
        Me.cmdImport.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(133, 28)
        Me.cmdImport.TabIndex = 3
        Me.cmdImport.Text = "Import starten"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'tbImport
        '
        Me.tbImport.BackColor = System.Drawing.SystemColors.Window
        Me.tbImport.Location = New System.Drawing.Point(179, 23)
        Me.tbImport.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tbImport.Name = "tbImport"
        Me.tbImport.ReadOnly = True
        Me.tbImport.Size = New System.Drawing.Size(488, 22)
        Me.tbImport.TabIndex = 2
        '
        'cmdImpAuswahl
        '
        Me.cmdImpAuswahl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdImpAuswahl.Image = Global.GarlaRen.My.Resources.Resources.textdatei2
        Me.cmdImpAuswahl.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdImpAuswahl.Location = New System.Drawing.Point(676, 21)
        Me.cmdImpAuswahl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdImpAuswahl.Name = "cmdImpAuswahl"
        Me.cmdImpAuswahl.Size = New System.Drawing.Size(128, 30)
        Me.cmdImpAuswahl.TabIndex = 1
        Me.cmdImpAuswahl.Text = "Dateiauswahl"
        Me.cmdImpAuswahl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdImpAuswahl.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdImpAuswahl.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 225.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 132.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdClose, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(1419, 895)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(357, 37)
        Me.TableLayoutPanel2.TabIndex = 121
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Image = Global.GarlaRen.My.Resources.Resources.kreuz
        Me.cmdClose.Location = New System.Drawing.Point(236, 5)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(117, 28)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lbReportUeberschrift
        '
        Me.lbReportUeberschrift.AutoSize = True
        Me.lbReportUeberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbReportUeberschrift.Location = New System.Drawing.Point(19, 149)
        Me.lbReportUeberschrift.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbReportUeberschrift.Name = "lbReportUeberschrift"
        Me.lbReportUeberschrift.Size = New System.Drawing.Size(159, 17)
        Me.lbReportUeberschrift.TabIndex = 121
        Me.lbReportUeberschrift.Text = "lbReportUeberschrift"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabImport)
        Me.TabControl1.Controls.Add(Me.TabExport)
        Me.TabControl1.Location = New System.Drawing.Point(3, 2)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1769, 885)
        Me.TabControl1.TabIndex = 122
        '
        'TabImport
        '
        Me.TabImport.Controls.Add(Me.lblDuplikate)
        Me.TabImport.Controls.Add(Me.lblLaengenWarnung)
        Me.TabImport.Controls.Add(Me.Label9)
        Me.TabImport.Controls.Add(Me.chkPadKostenstelle)
        Me.TabImport.Controls.Add(Me.DataGridFilterBox1)
        Me.TabImport.Controls.Add(Me.cmdKostenstelleNameUnterschiedlich)
        Me.TabImport.Controls.Add(Me.tbStellen)
        Me.TabImport.Controls.Add(Me.lblKostenstelleLength)
        Me.TabImport.Controls.Add(Me.cmdKostNichtVorh)
        Me.TabImport.Controls.Add(Me.Label2)
        Me.TabImport.Controls.Add(Me.dgKosten)
        Me.TabImport.Controls.Add(Me.lbReportUeberschrift)
        Me.TabImport.Controls.Add(Me.tbImport)
        Me.TabImport.Controls.Add(Me.TableLayoutPanel3)
        Me.TabImport.Controls.Add(Me.cmdImpAuswahl)
        Me.TabImport.Controls.Add(Me.lbAnzahl)
        Me.TabImport.Controls.Add(Me.cmdImport)
        Me.TabImport.Controls.Add(Me.cmdKostNeu)
        Me.TabImport.Controls.Add(Me.dtpAB)
        Me.TabImport.Controls.Add(Me.cmdKostVorh)
        Me.TabImport.Controls.Add(Me.dtpBis)
        Me.TabImport.Controls.Add(Me.Label3)
        Me.TabImport.Controls.Add(Me.Label4)
        Me.TabImport.Location = New System.Drawing.Point(4, 25)
        Me.TabImport.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabImport.Name = "TabImport"
        Me.TabImport.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabImport.Size = New System.Drawing.Size(1761, 856)
        Me.TabImport.TabIndex = 0
        Me.TabImport.Text = "Import"
        Me.TabImport.UseVisualStyleBackColor = True
        '
        'lblDuplikate
        '
        Me.lblDuplikate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDuplikate.AutoSize = True
        Me.lblDuplikate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDuplikate.ForeColor = System.Drawing.Color.Red
        Me.lblDuplikate.Location = New System.Drawing.Point(1420, 766)
        Me.lblDuplikate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDuplikate.Name = "lblDuplikate"
        Me.lblDuplikate.Size = New System.Drawing.Size(316, 40)
        Me.lblDuplikate.TabIndex = 131
        Me.lblDuplikate.Text = "Es existieren Duplikate in der Importliste!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Maus hier für mehr Informationen."
        Me.lblDuplikate.Visible = False
        '
        'lblLaengenWarnung
        '
        Me.lblLaengenWarnung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLaengenWarnung.Image = Global.GarlaRen.My.Resources.Resources.warnung
        Me.lblLaengenWarnung.Location = New System.Drawing.Point(641, 789)
        Me.lblLaengenWarnung.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLaengenWarnung.Name = "lblLaengenWarnung"
        Me.lblLaengenWarnung.Size = New System.Drawing.Size(25, 25)
        Me.lblLaengenWarnung.TabIndex = 130
        Me.ToolTip1.SetToolTip(Me.lblLaengenWarnung, resources.GetString("lblLaengenWarnung.ToolTip"))
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 27)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(153, 17)
        Me.Label9.TabIndex = 129
        Me.Label9.Text = "Zu importierende Datei"
        '
        'chkPadKostenstelle
        '
        Me.chkPadKostenstelle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkPadKostenstelle.AutoSize = True
        Me.chkPadKostenstelle.Location = New System.Drawing.Point(419, 793)
        Me.chkPadKostenstelle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkPadKostenstelle.Name = "chkPadKostenstelle"
        Me.chkPadKostenstelle.Size = New System.Drawing.Size(212, 21)
        Me.chkPadKostenstelle.TabIndex = 128
        Me.chkPadKostenstelle.Text = "Kostenstellenlänge festlegen"
        Me.chkPadKostenstelle.UseVisualStyleBackColor = True
        '
        'DataGridFilterBox1
        '
        Me.DataGridFilterBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridFilterBox1.Datagrid = Me.dgKosten
        Me.DataGridFilterBox1.ExcludeColumns = New String(-1) {}
        Me.DataGridFilterBox1.FilterDelay = 500
        Me.DataGridFilterBox1.FilterLabel = Nothing
        Me.DataGridFilterBox1.FilterPrefix = Nothing
        Me.DataGridFilterBox1.FilterPrefixOr = False
        Me.DataGridFilterBox1.Location = New System.Drawing.Point(1492, 146)
        Me.DataGridFilterBox1.ManualFilter = Nothing
        Me.DataGridFilterBox1.ManualFilterOr = False
        Me.DataGridFilterBox1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.DataGridFilterBox1.MinimumSize = New System.Drawing.Size(0, 27)
        Me.DataGridFilterBox1.Name = "DataGridFilterBox1"
        Me.DataGridFilterBox1.SetFiltertext = ""
        Me.DataGridFilterBox1.Size = New System.Drawing.Size(263, 27)
        Me.DataGridFilterBox1.TabIndex = 127
        '
        'cmdKostenstelleNameUnterschiedlich
        '
        Me.cmdKostenstelleNameUnterschiedlich.Location = New System.Drawing.Point(497, 70)
        Me.cmdKostenstelleNameUnterschiedlich.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdKostenstelleNameUnterschiedlich.Name = "cmdKostenstelleNameUnterschiedlich"
        Me.cmdKostenstelleNameUnterschiedlich.Size = New System.Drawing.Size(467, 65)
        Me.cmdKostenstelleNameUnterschiedlich.TabIndex = 126
        Me.cmdKostenstelleNameUnterschiedlich.Text = "Welche Kostenstellen sind bereits in der Datenbank vorhanden haben aber eine unter" &
    "schiedliche Bezeichnung"
        Me.cmdKostenstelleNameUnterschiedlich.UseVisualStyleBackColor = True
        '
        'tbStellen
        '
        Me.tbStellen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbStellen.Enabled = False
        Me.tbStellen.Location = New System.Drawing.Point(633, 821)
        Me.tbStellen.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tbStellen.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.tbStellen.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.tbStellen.Name = "tbStellen"
        Me.tbStellen.Size = New System.Drawing.Size(69, 22)
        Me.tbStellen.TabIndex = 125
        Me.tbStellen.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lblKostenstelleLength
        '
        Me.lblKostenstelleLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblKostenstelleLength.AutoSize = True
        Me.lblKostenstelleLength.Enabled = False
        Me.lblKostenstelleLength.Location = New System.Drawing.Point(415, 825)
        Me.lblKostenstelleLength.Margin = New System.Windows.Forms.Padding(4, 6, 4, 0)
        Me.lblKostenstelleLength.Name = "lblKostenstelleLength"
        Me.lblKostenstelleLength.Size = New System.Drawing.Size(213, 17)
        Me.lblKostenstelleLength.TabIndex = 124
        Me.lblKostenstelleLength.Text = "Länge der Kostenstellennummer"
        '
        'cmdKostNichtVorh
        '
        Me.cmdKostNichtVorh.Location = New System.Drawing.Point(972, 70)
        Me.cmdKostNichtVorh.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdKostNichtVorh.Name = "cmdKostNichtVorh"
        Me.cmdKostNichtVorh.Size = New System.Drawing.Size(467, 28)
        Me.cmdKostNichtVorh.TabIndex = 123
        Me.cmdKostNichtVorh.Text = "Welche Kostenstellen sind im csv File nicht vorhanden"
        Me.cmdKostNichtVorh.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 766)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(337, 17)
        Me.Label2.TabIndex = 122
        Me.Label2.Text = "Daten mit denen die Kostenstellen importiert werden"
        '
        'TabExport
        '
        Me.TabExport.Controls.Add(Me.TableLayoutPanel4)
        Me.TabExport.Controls.Add(Me.TableLayoutPanel1)
        Me.TabExport.Controls.Add(Me.Label7)
        Me.TabExport.Controls.Add(Me.dtpExportAb)
        Me.TabExport.Controls.Add(Me.dtpExportBis)
        Me.TabExport.Controls.Add(Me.Label1)
        Me.TabExport.Controls.Add(Me.Label6)
        Me.TabExport.Controls.Add(Me.cmdExport)
        Me.TabExport.Controls.Add(Me.tbExportpfad)
        Me.TabExport.Controls.Add(Me.Label5)
        Me.TabExport.Controls.Add(Me.cmdFolder)
        Me.TabExport.Location = New System.Drawing.Point(4, 25)
        Me.TabExport.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabExport.Name = "TabExport"
        Me.TabExport.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabExport.Size = New System.Drawing.Size(1761, 856)
        Me.TabExport.TabIndex = 1
        Me.TabExport.Text = "Export"
        Me.TabExport.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(13, 52)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(1075, 4)
        Me.TableLayoutPanel4.TabIndex = 122
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(19, 49)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(859, 0)
        Me.TableLayoutPanel1.TabIndex = 121
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(33, 62)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(371, 17)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Für welchen Zeitraum sollen die Daten exportiert werden?"
        '
        'dtpExportAb
        '
        Me.dtpExportAb.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpExportAb.Location = New System.Drawing.Point(284, 89)
        Me.dtpExportAb.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dtpExportAb.Name = "dtpExportAb"
        Me.dtpExportAb.Size = New System.Drawing.Size(121, 22)
        Me.dtpExportAb.TabIndex = 8
        '
        'dtpExportBis
        '
        Me.dtpExportBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpExportBis.Location = New System.Drawing.Point(284, 121)
        Me.dtpExportBis.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dtpExportBis.Name = "dtpExportBis"
        Me.dtpExportBis.Size = New System.Drawing.Size(121, 22)
        Me.dtpExportBis.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 96)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 17)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Kostenstelle gültig ab"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 124)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(145, 17)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Kostenstelle gültig bis"
        '
        'cmdExport
        '
        Me.cmdExport.Image = Global.GarlaRen.My.Resources.Resources.icon_save
        Me.cmdExport.Location = New System.Drawing.Point(592, 117)
        Me.cmdExport.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(117, 28)
        Me.cmdExport.TabIndex = 4
        Me.cmdExport.Text = "Export"
        Me.cmdExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExport.UseVisualStyleBackColor = True
        '
        'tbExportpfad
        '
        Me.tbExportpfad.BackColor = System.Drawing.SystemColors.Window
        Me.tbExportpfad.Location = New System.Drawing.Point(125, 17)
        Me.tbExportpfad.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tbExportpfad.Name = "tbExportpfad"
        Me.tbExportpfad.ReadOnly = True
        Me.tbExportpfad.Size = New System.Drawing.Size(399, 22)
        Me.tbExportpfad.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(32, 21)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 17)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Exportpfad"
        '
        'cmdFolder
        '
        Me.cmdFolder.Image = Global.GarlaRen.My.Resources.Resources.FolderOpen_16x16
        Me.cmdFolder.Location = New System.Drawing.Point(533, 12)
        Me.cmdFolder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdFolder.Name = "cmdFolder"
        Me.cmdFolder.Size = New System.Drawing.Size(176, 32)
        Me.cmdFolder.TabIndex = 1
        Me.cmdFolder.Text = "Verzeichnisauswahl"
        Me.cmdFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFolder.UseVisualStyleBackColor = True
        '
        'FImportExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(1776, 929)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FImportExport"
        Me.Text = "Import / Export Kostenstellen"
        CType(Me.dgKosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cms.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabImport.ResumeLayout(False)
        Me.TabImport.PerformLayout()
        CType(Me.tbStellen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabExport.ResumeLayout(False)
        Me.TabExport.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbImport As System.Windows.Forms.TextBox
    Friend WithEvents cmdImpAuswahl As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpAB As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdKostNeu As System.Windows.Forms.Button
    Friend WithEvents cmdKostVorh As System.Windows.Forms.Button
    Friend WithEvents dgKosten As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents lbAnzahl As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbReportUeberschrift As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabImport As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabExport As System.Windows.Forms.TabPage
    Friend WithEvents dtpExportAb As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpExportBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents tbExportpfad As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdFolder As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cms As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsAlle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsKeine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdKostNichtVorh As System.Windows.Forms.Button
    Friend WithEvents lblKostenstelleLength As System.Windows.Forms.Label
    Friend WithEvents tbStellen As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdKostenstelleNameUnterschiedlich As System.Windows.Forms.Button
    Friend WithEvents DataGridFilterBox1 As TORTERIO.DataGridFilterBox
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkPadKostenstelle As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As Label
    Friend WithEvents lblLaengenWarnung As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents lblDuplikate As Label
End Class
