<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMain
    Inherits DevExpress.XtraEditors.XtraForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMain))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.VScrollBar1 = New DevExpress.XtraEditors.VScrollBar()
        Me.PIANO = New System.Windows.Forms.Panel()
        Me.CONTENITORE = New System.Windows.Forms.Panel()
        Me.TileNavPane4 = New DevExpress.XtraBars.Navigation.TileNavPane()
        Me.NavButton11 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton16 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton14 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton13 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton15 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabPage2 = New DevExpress.XtraTab.XtraTabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.PdfViewer1 = New DevExpress.XtraPdfViewer.PdfViewer()
        Me.TileNavPane1 = New DevExpress.XtraBars.Navigation.TileNavPane()
        Me.NavButton2 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton12 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton22 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton21 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton20 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton7 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton6 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton4 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.TileNavPane2 = New DevExpress.XtraBars.Navigation.TileNavPane()
        Me.NavButton3 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton17 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton18 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton19 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.XtraTabPage3 = New DevExpress.XtraTab.XtraTabPage()
        Me.VGridControl1 = New DevExpress.XtraVerticalGrid.VGridControl()
        Me.FlyoutPanel1 = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.AccordionControl1 = New DevExpress.XtraBars.Navigation.AccordionControl()
        Me.BM = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.PM = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.TileNavPane3 = New DevExpress.XtraBars.Navigation.TileNavPane()
        Me.NavButton1 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton8 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton9 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton10 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.AdornerUIManager1 = New DevExpress.Utils.VisualEffects.AdornerUIManager(Me.components)
        Me.TaskbarAssistant1 = New DevExpress.Utils.Taskbar.TaskbarAssistant()
        Me.AlertControl1 = New DevExpress.XtraBars.Alerter.AlertControl(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.PIANO.SuspendLayout()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        Me.XtraTabPage2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.XtraTabPage3.SuspendLayout()
        CType(Me.VGridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FlyoutPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanel1.SuspendLayout()
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        CType(Me.AccordionControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdornerUIManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Black
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TileNavPane4, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(924, 534)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.Black
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 250.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.VScrollBar1, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.PIANO, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(924, 494)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(649, 0)
        Me.VScrollBar1.Margin = New System.Windows.Forms.Padding(0)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(25, 494)
        Me.VScrollBar1.TabIndex = 0
        '
        'PIANO
        '
        Me.PIANO.Controls.Add(Me.CONTENITORE)
        Me.PIANO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIANO.Location = New System.Drawing.Point(0, 0)
        Me.PIANO.Margin = New System.Windows.Forms.Padding(0)
        Me.PIANO.Name = "PIANO"
        Me.PIANO.Size = New System.Drawing.Size(649, 494)
        Me.PIANO.TabIndex = 1
        '
        'CONTENITORE
        '
        Me.CONTENITORE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CONTENITORE.Location = New System.Drawing.Point(0, 0)
        Me.CONTENITORE.Margin = New System.Windows.Forms.Padding(0)
        Me.CONTENITORE.Name = "CONTENITORE"
        Me.CONTENITORE.Size = New System.Drawing.Size(649, 153)
        Me.CONTENITORE.TabIndex = 0
        '
        'TileNavPane4
        '
        Me.TileNavPane4.Appearance.BackColor = System.Drawing.Color.Black
        Me.TileNavPane4.Appearance.Options.UseBackColor = True
        Me.TileNavPane4.AppearanceHovered.ForeColor = System.Drawing.Color.White
        Me.TileNavPane4.AppearanceHovered.Options.UseForeColor = True
        Me.TileNavPane4.ButtonPadding = New System.Windows.Forms.Padding(12)
        Me.TileNavPane4.Buttons.Add(Me.NavButton11)
        Me.TileNavPane4.Buttons.Add(Me.NavButton16)
        Me.TileNavPane4.Buttons.Add(Me.NavButton14)
        Me.TileNavPane4.Buttons.Add(Me.NavButton13)
        Me.TileNavPane4.Buttons.Add(Me.NavButton15)
        Me.TileNavPane4.DefaultCategory.Name = "TileNavCategory4"
        Me.TileNavPane4.DefaultCategory.OptionsDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane4.DefaultCategory.OwnerCollection = Nothing
        Me.TileNavPane4.DefaultCategory.Tile.DropDownOptions.BeakColor = System.Drawing.Color.Empty
        Me.TileNavPane4.DefaultCategory.Tile.ItemSize = DevExpress.XtraBars.Navigation.TileBarItemSize.Default
        Me.TileNavPane4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TileNavPane4.Location = New System.Drawing.Point(0, 494)
        Me.TileNavPane4.Margin = New System.Windows.Forms.Padding(0)
        Me.TileNavPane4.Name = "TileNavPane4"
        Me.TileNavPane4.OptionsPrimaryDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane4.OptionsSecondaryDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane4.Size = New System.Drawing.Size(924, 40)
        Me.TileNavPane4.TabIndex = 2
        Me.TileNavPane4.Text = "TileNavPane4"
        '
        'NavButton11
        '
        Me.NavButton11.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Left
        Me.NavButton11.Caption = "INFO"
        Me.NavButton11.Name = "NavButton11"
        Me.NavButton11.Visible = False
        '
        'NavButton16
        '
        Me.NavButton16.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton16.Caption = "SCARICA TUTTO"
        Me.NavButton16.Name = "NavButton16"
        '
        'NavButton14
        '
        Me.NavButton14.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton14.Caption = "TUTTI I CATALOGHI"
        Me.NavButton14.Name = "NavButton14"
        '
        'NavButton13
        '
        Me.NavButton13.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton13.Caption = "CATALOGHI SCARICATI"
        Me.NavButton13.Name = "NavButton13"
        '
        'NavButton15
        '
        Me.NavButton15.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton15.Caption = "NOTIFICHE"
        Me.NavButton15.Name = "NavButton15"
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.XtraTabControl1.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.XtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.XtraTabControl1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.XtraTabControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.XtraTabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabControl1.Size = New System.Drawing.Size(924, 556)
        Me.XtraTabControl1.TabIndex = 1
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.XtraTabPage2, Me.XtraTabPage3})
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(924, 534)
        Me.XtraTabPage1.Text = "XtraTabPage1"
        '
        'XtraTabPage2
        '
        Me.XtraTabPage2.Controls.Add(Me.TableLayoutPanel2)
        Me.XtraTabPage2.Name = "XtraTabPage2"
        Me.XtraTabPage2.Size = New System.Drawing.Size(924, 534)
        Me.XtraTabPage2.Text = "XtraTabPage2"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.PdfViewer1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TileNavPane1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TileNavPane2, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(924, 534)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'PdfViewer1
        '
        Me.PdfViewer1.Appearance.BackColor = System.Drawing.Color.Black
        Me.PdfViewer1.Appearance.Options.UseBackColor = True
        Me.PdfViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PdfViewer1.HandTool = True
        Me.PdfViewer1.Location = New System.Drawing.Point(0, 40)
        Me.PdfViewer1.Margin = New System.Windows.Forms.Padding(0)
        Me.PdfViewer1.Name = "PdfViewer1"
        Me.PdfViewer1.NavigationPaneInitialVisibility = DevExpress.XtraPdfViewer.PdfNavigationPaneVisibility.Hidden
        Me.PdfViewer1.Size = New System.Drawing.Size(924, 454)
        Me.PdfViewer1.TabIndex = 0
        Me.PdfViewer1.ZoomMode = DevExpress.XtraPdfViewer.PdfZoomMode.PageLevel
        '
        'TileNavPane1
        '
        Me.TileNavPane1.Appearance.BackColor = System.Drawing.Color.Black
        Me.TileNavPane1.Appearance.Options.UseBackColor = True
        Me.TileNavPane1.AppearanceHovered.ForeColor = System.Drawing.Color.White
        Me.TileNavPane1.AppearanceHovered.Options.UseForeColor = True
        Me.TileNavPane1.ButtonPadding = New System.Windows.Forms.Padding(12)
        Me.TileNavPane1.Buttons.Add(Me.NavButton2)
        Me.TileNavPane1.Buttons.Add(Me.NavButton12)
        Me.TileNavPane1.Buttons.Add(Me.NavButton22)
        Me.TileNavPane1.Buttons.Add(Me.NavButton21)
        Me.TileNavPane1.Buttons.Add(Me.NavButton20)
        Me.TileNavPane1.Buttons.Add(Me.NavButton7)
        Me.TileNavPane1.Buttons.Add(Me.NavButton6)
        Me.TileNavPane1.Buttons.Add(Me.NavButton4)
        Me.TileNavPane1.DefaultCategory.Name = "TileNavCategory1"
        Me.TileNavPane1.DefaultCategory.OptionsDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane1.DefaultCategory.OwnerCollection = Nothing
        Me.TileNavPane1.DefaultCategory.Tile.DropDownOptions.BeakColor = System.Drawing.Color.Empty
        Me.TileNavPane1.DefaultCategory.Tile.ItemSize = DevExpress.XtraBars.Navigation.TileBarItemSize.Default
        Me.TileNavPane1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TileNavPane1.Location = New System.Drawing.Point(0, 0)
        Me.TileNavPane1.Margin = New System.Windows.Forms.Padding(0)
        Me.TileNavPane1.Name = "TileNavPane1"
        Me.TileNavPane1.OptionsPrimaryDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane1.OptionsSecondaryDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane1.Size = New System.Drawing.Size(924, 40)
        Me.TileNavPane1.TabIndex = 1
        Me.TileNavPane1.Text = "TileNavPane1"
        '
        'NavButton2
        '
        Me.NavButton2.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Left
        Me.NavButton2.Caption = "HOME"
        Me.NavButton2.Name = "NavButton2"
        '
        'NavButton12
        '
        Me.NavButton12.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Left
        Me.NavButton12.Caption = "TITOLO"
        Me.NavButton12.Enabled = False
        Me.NavButton12.Name = "NavButton12"
        Me.NavButton12.Padding = New System.Windows.Forms.Padding(3, -1, -1, -1)
        '
        'NavButton22
        '
        Me.NavButton22.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton22.Caption = "Zoom adatta"
        Me.NavButton22.Name = "NavButton22"
        '
        'NavButton21
        '
        Me.NavButton21.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton21.Caption = "Zoom +"
        Me.NavButton21.Name = "NavButton21"
        '
        'NavButton20
        '
        Me.NavButton20.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton20.Caption = "Zoom -"
        Me.NavButton20.Name = "NavButton20"
        '
        'NavButton7
        '
        Me.NavButton7.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton7.Caption = "SHARE"
        Me.NavButton7.Name = "NavButton7"
        '
        'NavButton6
        '
        Me.NavButton6.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton6.Caption = "PREFERITI"
        Me.NavButton6.Name = "NavButton6"
        '
        'NavButton4
        '
        Me.NavButton4.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton4.Caption = "CERCA"
        Me.NavButton4.Name = "NavButton4"
        '
        'TileNavPane2
        '
        Me.TileNavPane2.Appearance.BackColor = System.Drawing.Color.Black
        Me.TileNavPane2.Appearance.Options.UseBackColor = True
        Me.TileNavPane2.AppearanceHovered.ForeColor = System.Drawing.Color.White
        Me.TileNavPane2.AppearanceHovered.Options.UseForeColor = True
        Me.TileNavPane2.ButtonPadding = New System.Windows.Forms.Padding(12)
        Me.TileNavPane2.Buttons.Add(Me.NavButton3)
        Me.TileNavPane2.Buttons.Add(Me.NavButton17)
        Me.TileNavPane2.Buttons.Add(Me.NavButton18)
        Me.TileNavPane2.Buttons.Add(Me.NavButton19)
        Me.TileNavPane2.DefaultCategory.Name = "TileNavCategory2"
        Me.TileNavPane2.DefaultCategory.OptionsDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane2.DefaultCategory.OwnerCollection = Nothing
        Me.TileNavPane2.DefaultCategory.Tile.DropDownOptions.BeakColor = System.Drawing.Color.Empty
        Me.TileNavPane2.DefaultCategory.Tile.ItemSize = DevExpress.XtraBars.Navigation.TileBarItemSize.Default
        Me.TileNavPane2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TileNavPane2.Location = New System.Drawing.Point(0, 494)
        Me.TileNavPane2.Margin = New System.Windows.Forms.Padding(0)
        Me.TileNavPane2.Name = "TileNavPane2"
        Me.TileNavPane2.OptionsPrimaryDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane2.OptionsSecondaryDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane2.Size = New System.Drawing.Size(924, 40)
        Me.TileNavPane2.TabIndex = 2
        Me.TileNavPane2.Text = "TileNavPane2"
        '
        'NavButton3
        '
        Me.NavButton3.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Left
        Me.NavButton3.Caption = "Pagine"
        Me.NavButton3.Name = "NavButton3"
        '
        'NavButton17
        '
        Me.NavButton17.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton17.Appearance.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Underline)
        Me.NavButton17.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.NavButton17.Appearance.Options.UseFont = True
        Me.NavButton17.Appearance.Options.UseForeColor = True
        Me.NavButton17.AppearanceHovered.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Underline)
        Me.NavButton17.AppearanceHovered.Options.UseFont = True
        Me.NavButton17.AppearanceSelected.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Underline)
        Me.NavButton17.AppearanceSelected.Options.UseFont = True
        Me.NavButton17.Caption = "NavButton17"
        Me.NavButton17.Name = "NavButton17"
        '
        'NavButton18
        '
        Me.NavButton18.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton18.Appearance.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Underline)
        Me.NavButton18.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.NavButton18.Appearance.Options.UseFont = True
        Me.NavButton18.Appearance.Options.UseForeColor = True
        Me.NavButton18.AppearanceHovered.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Underline)
        Me.NavButton18.AppearanceHovered.Options.UseFont = True
        Me.NavButton18.AppearanceSelected.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Underline)
        Me.NavButton18.AppearanceSelected.Options.UseFont = True
        Me.NavButton18.Caption = "NavButton18"
        Me.NavButton18.Name = "NavButton18"
        '
        'NavButton19
        '
        Me.NavButton19.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton19.Appearance.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Underline)
        Me.NavButton19.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.NavButton19.Appearance.Options.UseFont = True
        Me.NavButton19.Appearance.Options.UseForeColor = True
        Me.NavButton19.AppearanceHovered.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Underline)
        Me.NavButton19.AppearanceHovered.Options.UseFont = True
        Me.NavButton19.AppearanceSelected.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Underline)
        Me.NavButton19.AppearanceSelected.Options.UseFont = True
        Me.NavButton19.Caption = "NavButton19"
        Me.NavButton19.Name = "NavButton19"
        '
        'XtraTabPage3
        '
        Me.XtraTabPage3.Controls.Add(Me.VGridControl1)
        Me.XtraTabPage3.Controls.Add(Me.FlyoutPanel1)
        Me.XtraTabPage3.Name = "XtraTabPage3"
        Me.XtraTabPage3.Size = New System.Drawing.Size(924, 534)
        Me.XtraTabPage3.Text = "XtraTabPage3"
        '
        'VGridControl1
        '
        Me.VGridControl1.Location = New System.Drawing.Point(297, 171)
        Me.VGridControl1.Name = "VGridControl1"
        Me.VGridControl1.Size = New System.Drawing.Size(220, 230)
        Me.VGridControl1.TabIndex = 1
        '
        'FlyoutPanel1
        '
        Me.FlyoutPanel1.Controls.Add(Me.FlyoutPanelControl1)
        Me.FlyoutPanel1.Location = New System.Drawing.Point(589, 24)
        Me.FlyoutPanel1.LookAndFeel.SkinName = "Sharp"
        Me.FlyoutPanel1.Name = "FlyoutPanel1"
        Me.FlyoutPanel1.Size = New System.Drawing.Size(216, 356)
        Me.FlyoutPanel1.TabIndex = 0
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Controls.Add(Me.AccordionControl1)
        Me.FlyoutPanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FlyoutPanel1
        Me.FlyoutPanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        Me.FlyoutPanelControl1.Size = New System.Drawing.Size(216, 356)
        Me.FlyoutPanelControl1.TabIndex = 0
        '
        'AccordionControl1
        '
        Me.AccordionControl1.AllowItemSelection = True
        Me.AccordionControl1.Appearance.AccordionControl.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.AccordionControl1.Appearance.AccordionControl.Options.UseFont = True
        Me.AccordionControl1.Appearance.Group.Hovered.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.AccordionControl1.Appearance.Group.Hovered.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.AccordionControl1.Appearance.Group.Hovered.Options.UseBackColor = True
        Me.AccordionControl1.Appearance.Group.Hovered.Options.UseFont = True
        Me.AccordionControl1.Appearance.Group.Normal.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.AccordionControl1.Appearance.Group.Normal.Options.UseFont = True
        Me.AccordionControl1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.AccordionControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccordionControl1.GroupHeight = 36
        Me.AccordionControl1.ItemHeight = 36
        Me.AccordionControl1.Location = New System.Drawing.Point(2, 2)
        Me.AccordionControl1.LookAndFeel.SkinName = "Sharp Plus"
        Me.AccordionControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.AccordionControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.AccordionControl1.Name = "AccordionControl1"
        Me.AccordionControl1.ScrollBarMode = DevExpress.XtraBars.Navigation.ScrollBarMode.Default
        Me.AccordionControl1.Size = New System.Drawing.Size(212, 352)
        Me.AccordionControl1.TabIndex = 2
        Me.AccordionControl1.Text = "AccordionControl1"
        '
        'BM
        '
        Me.BM.DockControls.Add(Me.barDockControlTop)
        Me.BM.DockControls.Add(Me.barDockControlBottom)
        Me.BM.DockControls.Add(Me.barDockControlLeft)
        Me.BM.DockControls.Add(Me.barDockControlRight)
        Me.BM.Form = Me
        Me.BM.MaxItemId = 0
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(924, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 556)
        Me.barDockControlBottom.Size = New System.Drawing.Size(924, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 556)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(924, 0)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 556)
        '
        'PM
        '
        Me.PM.Manager = Me.BM
        Me.PM.Name = "PM"
        '
        'TileNavPane3
        '
        Me.TileNavPane3.ButtonPadding = New System.Windows.Forms.Padding(12)
        Me.TileNavPane3.DefaultCategory.Name = "TileNavCategory3"
        Me.TileNavPane3.DefaultCategory.OptionsDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane3.DefaultCategory.OwnerCollection = Nothing
        Me.TileNavPane3.DefaultCategory.Tile.DropDownOptions.BeakColor = System.Drawing.Color.Empty
        Me.TileNavPane3.DefaultCategory.Tile.ItemSize = DevExpress.XtraBars.Navigation.TileBarItemSize.Default
        Me.TileNavPane3.Location = New System.Drawing.Point(0, 247)
        Me.TileNavPane3.Name = "TileNavPane3"
        Me.TileNavPane3.OptionsPrimaryDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane3.OptionsSecondaryDropDown.BackColor = System.Drawing.Color.Empty
        Me.TileNavPane3.Size = New System.Drawing.Size(500, 40)
        Me.TileNavPane3.TabIndex = 0
        '
        'NavButton1
        '
        Me.NavButton1.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Left
        Me.NavButton1.Caption = "HOME"
        Me.NavButton1.Name = "NavButton1"
        '
        'NavButton8
        '
        Me.NavButton8.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton8.Caption = "SHARE"
        Me.NavButton8.Name = "NavButton8"
        '
        'NavButton9
        '
        Me.NavButton9.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton9.Caption = "PREFERITI"
        Me.NavButton9.Name = "NavButton9"
        '
        'NavButton10
        '
        Me.NavButton10.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.NavButton10.Caption = "ALTRO"
        Me.NavButton10.Name = "NavButton10"
        '
        'AdornerUIManager1
        '
        Me.AdornerUIManager1.Owner = Me
        '
        'TaskbarAssistant1
        '
        Me.TaskbarAssistant1.ParentControl = Me
        '
        'AlertControl1
        '
        Me.AlertControl1.AllowHotTrack = False
        Me.AlertControl1.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.AlertControl1.AppearanceCaption.Options.UseFont = True
        Me.AlertControl1.AppearanceHotTrackedText.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Underline)
        Me.AlertControl1.AppearanceHotTrackedText.Options.UseFont = True
        Me.AlertControl1.AppearanceText.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.AlertControl1.AppearanceText.Options.UseFont = True
        Me.AlertControl1.AutoFormDelay = 10000
        Me.AlertControl1.LookAndFeel.SkinName = "Sharp Plus"
        Me.AlertControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.AlertControl1.ShowPinButton = False
        Me.AlertControl1.ShowToolTips = False
        '
        'FMain
        '
        Me.Appearance.BackColor = System.Drawing.Color.Black
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(924, 556)
        Me.Controls.Add(Me.XtraTabControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Sharp Plus"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "FMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FMain22"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.PIANO.ResumeLayout(False)
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        Me.XtraTabPage2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.XtraTabPage3.ResumeLayout(False)
        CType(Me.VGridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FlyoutPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanel1.ResumeLayout(False)
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        CType(Me.AccordionControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdornerUIManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PdfViewer1 As DevExpress.XtraPdfViewer.PdfViewer
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TileNavPane1 As DevExpress.XtraBars.Navigation.TileNavPane
    Friend WithEvents NavButton2 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents XtraTabPage3 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TileNavPane2 As DevExpress.XtraBars.Navigation.TileNavPane
    Friend WithEvents NavButton3 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents BM As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents PM As DevExpress.XtraBars.PopupMenu
    Friend WithEvents NavButton7 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton6 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton4 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents TileNavPane4 As DevExpress.XtraBars.Navigation.TileNavPane
    Friend WithEvents NavButton11 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton15 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents TileNavPane3 As DevExpress.XtraBars.Navigation.TileNavPane
    Friend WithEvents NavButton1 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton8 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton9 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton10 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents AdornerUIManager1 As DevExpress.Utils.VisualEffects.AdornerUIManager
    Friend WithEvents TaskbarAssistant1 As DevExpress.Utils.Taskbar.TaskbarAssistant
    Friend WithEvents FlyoutPanel1 As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents VGridControl1 As DevExpress.XtraVerticalGrid.VGridControl
    Friend WithEvents AlertControl1 As DevExpress.XtraBars.Alerter.AlertControl
    Friend WithEvents NavButton14 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton13 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents VScrollBar1 As DevExpress.XtraEditors.VScrollBar
    Friend WithEvents PIANO As Panel
    Friend WithEvents CONTENITORE As Panel
    Friend WithEvents NavButton12 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton16 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton17 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton18 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton19 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton22 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton21 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton20 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents AccordionControl1 As DevExpress.XtraBars.Navigation.AccordionControl
End Class
