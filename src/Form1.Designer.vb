<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits JK_Bibliotekax_3_5.Form_Pusta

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
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_Wiadomosc_SMS = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CB_W10 = New System.Windows.Forms.CheckBox()
        Me.CB_W9 = New System.Windows.Forms.CheckBox()
        Me.CB_W8 = New System.Windows.Forms.CheckBox()
        Me.CB_C10 = New System.Windows.Forms.CheckBox()
        Me.CB_C9 = New System.Windows.Forms.CheckBox()
        Me.CB_C8 = New System.Windows.Forms.CheckBox()
        Me.CB_W7 = New System.Windows.Forms.CheckBox()
        Me.CB_C7 = New System.Windows.Forms.CheckBox()
        Me.CB_W6 = New System.Windows.Forms.CheckBox()
        Me.CB_W5 = New System.Windows.Forms.CheckBox()
        Me.CB_W4 = New System.Windows.Forms.CheckBox()
        Me.CB_C6 = New System.Windows.Forms.CheckBox()
        Me.CB_C5 = New System.Windows.Forms.CheckBox()
        Me.CB_C4 = New System.Windows.Forms.CheckBox()
        Me.Button_ZapiszKontrole = New System.Windows.Forms.Button()
        Me.CB_StanMag = New System.Windows.Forms.CheckBox()
        Me.CB_W3 = New System.Windows.Forms.CheckBox()
        Me.CB_W2 = New System.Windows.Forms.CheckBox()
        Me.CB_W1 = New System.Windows.Forms.CheckBox()
        Me.CB_C3 = New System.Windows.Forms.CheckBox()
        Me.CB_C2 = New System.Windows.Forms.CheckBox()
        Me.CB_C1 = New System.Windows.Forms.CheckBox()
        Me.CB_EAN = New System.Windows.Forms.CheckBox()
        Me.CB_VATz = New System.Windows.Forms.CheckBox()
        Me.CB_VATs = New System.Windows.Forms.CheckBox()
        Me.CB_Grupa = New System.Windows.Forms.CheckBox()
        Me.CB_Symbol = New System.Windows.Forms.CheckBox()
        Me.CB_Producent = New System.Windows.Forms.CheckBox()
        Me.CB_Nazwa = New System.Windows.Forms.CheckBox()
        Me.CB_WWW = New System.Windows.Forms.CheckBox()
        Me.CB_OPIS = New System.Windows.Forms.CheckBox()
        Me.CB_OPIS_HTML = New System.Windows.Forms.CheckBox()
        Me.CB_FTP = New System.Windows.Forms.CheckBox()
        Me.CB_Automat = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel_Wiadomosc_SMS.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.ClientSize = New System.Drawing.Size(0, 0)
        Me._Form_Opcje.Location = New System.Drawing.Point(-32000, -32000)
        Me._Form_Opcje.WindowState = System.Windows.Forms.FormWindowState.Minimized
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.InsetDouble
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Wiadomosc_SMS, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 373.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(625, 376)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'Panel_Wiadomosc_SMS
        '
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.GroupBox1)
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.CB_FTP)
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.CB_Automat)
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.Button1)
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.Label4)
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.NumericUpDown1)
        Me.Panel_Wiadomosc_SMS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Wiadomosc_SMS.Location = New System.Drawing.Point(3, 3)
        Me.Panel_Wiadomosc_SMS.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_Wiadomosc_SMS.MinimumSize = New System.Drawing.Size(0, 25)
        Me.Panel_Wiadomosc_SMS.Name = "Panel_Wiadomosc_SMS"
        Me.Panel_Wiadomosc_SMS.Size = New System.Drawing.Size(619, 370)
        Me.Panel_Wiadomosc_SMS.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CB_W10)
        Me.GroupBox1.Controls.Add(Me.CB_W9)
        Me.GroupBox1.Controls.Add(Me.CB_W8)
        Me.GroupBox1.Controls.Add(Me.CB_C10)
        Me.GroupBox1.Controls.Add(Me.CB_C9)
        Me.GroupBox1.Controls.Add(Me.CB_C8)
        Me.GroupBox1.Controls.Add(Me.CB_W7)
        Me.GroupBox1.Controls.Add(Me.CB_C7)
        Me.GroupBox1.Controls.Add(Me.CB_W6)
        Me.GroupBox1.Controls.Add(Me.CB_W5)
        Me.GroupBox1.Controls.Add(Me.CB_W4)
        Me.GroupBox1.Controls.Add(Me.CB_C6)
        Me.GroupBox1.Controls.Add(Me.CB_C5)
        Me.GroupBox1.Controls.Add(Me.CB_C4)
        Me.GroupBox1.Controls.Add(Me.Button_ZapiszKontrole)
        Me.GroupBox1.Controls.Add(Me.CB_StanMag)
        Me.GroupBox1.Controls.Add(Me.CB_W3)
        Me.GroupBox1.Controls.Add(Me.CB_W2)
        Me.GroupBox1.Controls.Add(Me.CB_W1)
        Me.GroupBox1.Controls.Add(Me.CB_C3)
        Me.GroupBox1.Controls.Add(Me.CB_C2)
        Me.GroupBox1.Controls.Add(Me.CB_C1)
        Me.GroupBox1.Controls.Add(Me.CB_EAN)
        Me.GroupBox1.Controls.Add(Me.CB_VATz)
        Me.GroupBox1.Controls.Add(Me.CB_VATs)
        Me.GroupBox1.Controls.Add(Me.CB_Grupa)
        Me.GroupBox1.Controls.Add(Me.CB_Symbol)
        Me.GroupBox1.Controls.Add(Me.CB_Producent)
        Me.GroupBox1.Controls.Add(Me.CB_Nazwa)
        Me.GroupBox1.Controls.Add(Me.CB_WWW)
        Me.GroupBox1.Controls.Add(Me.CB_OPIS)
        Me.GroupBox1.Controls.Add(Me.CB_OPIS_HTML)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 129)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(589, 226)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Kontroluj zmiany w polach"
        '
        'CB_W10
        '
        Me.CB_W10.AutoSize = True
        Me.CB_W10.Location = New System.Drawing.Point(367, 172)
        Me.CB_W10.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W10.Name = "CB_W10"
        Me.CB_W10.Size = New System.Drawing.Size(72, 17)
        Me.CB_W10.TabIndex = 74
        Me.CB_W10.Text = "waluta 10"
        Me.CB_W10.UseVisualStyleBackColor = True
        '
        'CB_W9
        '
        Me.CB_W9.AutoSize = True
        Me.CB_W9.Location = New System.Drawing.Point(367, 155)
        Me.CB_W9.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W9.Name = "CB_W9"
        Me.CB_W9.Size = New System.Drawing.Size(66, 17)
        Me.CB_W9.TabIndex = 73
        Me.CB_W9.Text = "waluta 9"
        Me.CB_W9.UseVisualStyleBackColor = True
        '
        'CB_W8
        '
        Me.CB_W8.AutoSize = True
        Me.CB_W8.Location = New System.Drawing.Point(367, 138)
        Me.CB_W8.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W8.Name = "CB_W8"
        Me.CB_W8.Size = New System.Drawing.Size(66, 17)
        Me.CB_W8.TabIndex = 72
        Me.CB_W8.Text = "waluta 8"
        Me.CB_W8.UseVisualStyleBackColor = True
        '
        'CB_C10
        '
        Me.CB_C10.AutoSize = True
        Me.CB_C10.Location = New System.Drawing.Point(293, 172)
        Me.CB_C10.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C10.Name = "CB_C10"
        Me.CB_C10.Size = New System.Drawing.Size(65, 17)
        Me.CB_C10.TabIndex = 71
        Me.CB_C10.Text = "cena 10"
        Me.CB_C10.UseVisualStyleBackColor = True
        '
        'CB_C9
        '
        Me.CB_C9.AutoSize = True
        Me.CB_C9.Location = New System.Drawing.Point(293, 155)
        Me.CB_C9.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C9.Name = "CB_C9"
        Me.CB_C9.Size = New System.Drawing.Size(59, 17)
        Me.CB_C9.TabIndex = 70
        Me.CB_C9.Text = "cena 9"
        Me.CB_C9.UseVisualStyleBackColor = True
        '
        'CB_C8
        '
        Me.CB_C8.AutoSize = True
        Me.CB_C8.Location = New System.Drawing.Point(293, 138)
        Me.CB_C8.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C8.Name = "CB_C8"
        Me.CB_C8.Size = New System.Drawing.Size(59, 17)
        Me.CB_C8.TabIndex = 69
        Me.CB_C8.Text = "cena 8"
        Me.CB_C8.UseVisualStyleBackColor = True
        '
        'CB_W7
        '
        Me.CB_W7.AutoSize = True
        Me.CB_W7.Location = New System.Drawing.Point(367, 121)
        Me.CB_W7.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W7.Name = "CB_W7"
        Me.CB_W7.Size = New System.Drawing.Size(66, 17)
        Me.CB_W7.TabIndex = 68
        Me.CB_W7.Text = "waluta 7"
        Me.CB_W7.UseVisualStyleBackColor = True
        '
        'CB_C7
        '
        Me.CB_C7.AutoSize = True
        Me.CB_C7.Location = New System.Drawing.Point(293, 121)
        Me.CB_C7.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C7.Name = "CB_C7"
        Me.CB_C7.Size = New System.Drawing.Size(59, 17)
        Me.CB_C7.TabIndex = 67
        Me.CB_C7.Text = "cena 7"
        Me.CB_C7.UseVisualStyleBackColor = True
        '
        'CB_W6
        '
        Me.CB_W6.AutoSize = True
        Me.CB_W6.Location = New System.Drawing.Point(367, 104)
        Me.CB_W6.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W6.Name = "CB_W6"
        Me.CB_W6.Size = New System.Drawing.Size(66, 17)
        Me.CB_W6.TabIndex = 66
        Me.CB_W6.Text = "waluta 6"
        Me.CB_W6.UseVisualStyleBackColor = True
        '
        'CB_W5
        '
        Me.CB_W5.AutoSize = True
        Me.CB_W5.Location = New System.Drawing.Point(367, 87)
        Me.CB_W5.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W5.Name = "CB_W5"
        Me.CB_W5.Size = New System.Drawing.Size(66, 17)
        Me.CB_W5.TabIndex = 65
        Me.CB_W5.Text = "waluta 5"
        Me.CB_W5.UseVisualStyleBackColor = True
        '
        'CB_W4
        '
        Me.CB_W4.AutoSize = True
        Me.CB_W4.Location = New System.Drawing.Point(367, 70)
        Me.CB_W4.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W4.Name = "CB_W4"
        Me.CB_W4.Size = New System.Drawing.Size(66, 17)
        Me.CB_W4.TabIndex = 64
        Me.CB_W4.Text = "waluta 4"
        Me.CB_W4.UseVisualStyleBackColor = True
        '
        'CB_C6
        '
        Me.CB_C6.AutoSize = True
        Me.CB_C6.Location = New System.Drawing.Point(293, 104)
        Me.CB_C6.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C6.Name = "CB_C6"
        Me.CB_C6.Size = New System.Drawing.Size(59, 17)
        Me.CB_C6.TabIndex = 63
        Me.CB_C6.Text = "cena 6"
        Me.CB_C6.UseVisualStyleBackColor = True
        '
        'CB_C5
        '
        Me.CB_C5.AutoSize = True
        Me.CB_C5.Location = New System.Drawing.Point(293, 87)
        Me.CB_C5.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C5.Name = "CB_C5"
        Me.CB_C5.Size = New System.Drawing.Size(59, 17)
        Me.CB_C5.TabIndex = 62
        Me.CB_C5.Text = "cena 5"
        Me.CB_C5.UseVisualStyleBackColor = True
        '
        'CB_C4
        '
        Me.CB_C4.AutoSize = True
        Me.CB_C4.Location = New System.Drawing.Point(293, 70)
        Me.CB_C4.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C4.Name = "CB_C4"
        Me.CB_C4.Size = New System.Drawing.Size(59, 17)
        Me.CB_C4.TabIndex = 61
        Me.CB_C4.Text = "cena 4"
        Me.CB_C4.UseVisualStyleBackColor = True
        '
        'Button_ZapiszKontrole
        '
        Me.Button_ZapiszKontrole.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_ZapiszKontrole.BackgroundImage = CType(resources.GetObject("Button_ZapiszKontrole.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZapiszKontrole.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZapiszKontrole.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_ZapiszKontrole.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_ZapiszKontrole.Image = CType(resources.GetObject("Button_ZapiszKontrole.Image"), System.Drawing.Image)
        Me.Button_ZapiszKontrole.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_ZapiszKontrole.Location = New System.Drawing.Point(467, 144)
        Me.Button_ZapiszKontrole.Name = "Button_ZapiszKontrole"
        Me.Button_ZapiszKontrole.Size = New System.Drawing.Size(112, 76)
        Me.Button_ZapiszKontrole.TabIndex = 49
        Me.Button_ZapiszKontrole.Text = "Zapisz ustawienia kontroli"
        Me.Button_ZapiszKontrole.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button_ZapiszKontrole.UseVisualStyleBackColor = True
        '
        'CB_StanMag
        '
        Me.CB_StanMag.AutoSize = True
        Me.CB_StanMag.Location = New System.Drawing.Point(6, 172)
        Me.CB_StanMag.Name = "CB_StanMag"
        Me.CB_StanMag.Size = New System.Drawing.Size(110, 17)
        Me.CB_StanMag.TabIndex = 60
        Me.CB_StanMag.Text = "stan magazynowy"
        Me.CB_StanMag.UseVisualStyleBackColor = True
        '
        'CB_W3
        '
        Me.CB_W3.AutoSize = True
        Me.CB_W3.Location = New System.Drawing.Point(367, 53)
        Me.CB_W3.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W3.Name = "CB_W3"
        Me.CB_W3.Size = New System.Drawing.Size(66, 17)
        Me.CB_W3.TabIndex = 59
        Me.CB_W3.Text = "waluta 3"
        Me.CB_W3.UseVisualStyleBackColor = True
        '
        'CB_W2
        '
        Me.CB_W2.AutoSize = True
        Me.CB_W2.Location = New System.Drawing.Point(367, 36)
        Me.CB_W2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W2.Name = "CB_W2"
        Me.CB_W2.Size = New System.Drawing.Size(66, 17)
        Me.CB_W2.TabIndex = 58
        Me.CB_W2.Text = "waluta 2"
        Me.CB_W2.UseVisualStyleBackColor = True
        '
        'CB_W1
        '
        Me.CB_W1.AutoSize = True
        Me.CB_W1.Location = New System.Drawing.Point(367, 19)
        Me.CB_W1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_W1.Name = "CB_W1"
        Me.CB_W1.Size = New System.Drawing.Size(66, 17)
        Me.CB_W1.TabIndex = 57
        Me.CB_W1.Text = "waluta 1"
        Me.CB_W1.UseVisualStyleBackColor = True
        '
        'CB_C3
        '
        Me.CB_C3.AutoSize = True
        Me.CB_C3.Location = New System.Drawing.Point(293, 53)
        Me.CB_C3.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C3.Name = "CB_C3"
        Me.CB_C3.Size = New System.Drawing.Size(59, 17)
        Me.CB_C3.TabIndex = 56
        Me.CB_C3.Text = "cena 3"
        Me.CB_C3.UseVisualStyleBackColor = True
        '
        'CB_C2
        '
        Me.CB_C2.AutoSize = True
        Me.CB_C2.Location = New System.Drawing.Point(293, 36)
        Me.CB_C2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C2.Name = "CB_C2"
        Me.CB_C2.Size = New System.Drawing.Size(59, 17)
        Me.CB_C2.TabIndex = 55
        Me.CB_C2.Text = "cena 2"
        Me.CB_C2.UseVisualStyleBackColor = True
        '
        'CB_C1
        '
        Me.CB_C1.AutoSize = True
        Me.CB_C1.Location = New System.Drawing.Point(293, 19)
        Me.CB_C1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CB_C1.Name = "CB_C1"
        Me.CB_C1.Size = New System.Drawing.Size(59, 17)
        Me.CB_C1.TabIndex = 54
        Me.CB_C1.Text = "cena 1"
        Me.CB_C1.UseVisualStyleBackColor = True
        '
        'CB_EAN
        '
        Me.CB_EAN.AutoSize = True
        Me.CB_EAN.Location = New System.Drawing.Point(169, 88)
        Me.CB_EAN.Name = "CB_EAN"
        Me.CB_EAN.Size = New System.Drawing.Size(92, 17)
        Me.CB_EAN.TabIndex = 53
        Me.CB_EAN.Text = "kod kreskowy"
        Me.CB_EAN.UseVisualStyleBackColor = True
        '
        'CB_VATz
        '
        Me.CB_VATz.AutoSize = True
        Me.CB_VATz.Location = New System.Drawing.Point(6, 134)
        Me.CB_VATz.Name = "CB_VATz"
        Me.CB_VATz.Size = New System.Drawing.Size(122, 17)
        Me.CB_VATz.TabIndex = 52
        Me.CB_VATz.Text = "stawka VAT zakupu"
        Me.CB_VATz.UseVisualStyleBackColor = True
        '
        'CB_VATs
        '
        Me.CB_VATs.AutoSize = True
        Me.CB_VATs.Location = New System.Drawing.Point(6, 111)
        Me.CB_VATs.Name = "CB_VATs"
        Me.CB_VATs.Size = New System.Drawing.Size(134, 17)
        Me.CB_VATs.TabIndex = 49
        Me.CB_VATs.Text = "stawka VAT sprzedaży"
        Me.CB_VATs.UseVisualStyleBackColor = True
        '
        'CB_Grupa
        '
        Me.CB_Grupa.AutoSize = True
        Me.CB_Grupa.Location = New System.Drawing.Point(169, 65)
        Me.CB_Grupa.Name = "CB_Grupa"
        Me.CB_Grupa.Size = New System.Drawing.Size(53, 17)
        Me.CB_Grupa.TabIndex = 46
        Me.CB_Grupa.Text = "grupa"
        Me.CB_Grupa.UseVisualStyleBackColor = True
        '
        'CB_Symbol
        '
        Me.CB_Symbol.AutoSize = True
        Me.CB_Symbol.Location = New System.Drawing.Point(6, 19)
        Me.CB_Symbol.Name = "CB_Symbol"
        Me.CB_Symbol.Size = New System.Drawing.Size(58, 17)
        Me.CB_Symbol.TabIndex = 39
        Me.CB_Symbol.Text = "symbol"
        Me.CB_Symbol.UseVisualStyleBackColor = True
        '
        'CB_Producent
        '
        Me.CB_Producent.AutoSize = True
        Me.CB_Producent.Location = New System.Drawing.Point(169, 42)
        Me.CB_Producent.Name = "CB_Producent"
        Me.CB_Producent.Size = New System.Drawing.Size(74, 17)
        Me.CB_Producent.TabIndex = 45
        Me.CB_Producent.Text = "producent"
        Me.CB_Producent.UseVisualStyleBackColor = True
        '
        'CB_Nazwa
        '
        Me.CB_Nazwa.AutoSize = True
        Me.CB_Nazwa.Location = New System.Drawing.Point(6, 42)
        Me.CB_Nazwa.Name = "CB_Nazwa"
        Me.CB_Nazwa.Size = New System.Drawing.Size(57, 17)
        Me.CB_Nazwa.TabIndex = 40
        Me.CB_Nazwa.Text = "nazwa"
        Me.CB_Nazwa.UseVisualStyleBackColor = True
        '
        'CB_WWW
        '
        Me.CB_WWW.AutoSize = True
        Me.CB_WWW.Location = New System.Drawing.Point(169, 19)
        Me.CB_WWW.Name = "CB_WWW"
        Me.CB_WWW.Size = New System.Drawing.Size(88, 17)
        Me.CB_WWW.TabIndex = 44
        Me.CB_WWW.Text = "adres WWW"
        Me.CB_WWW.UseVisualStyleBackColor = True
        '
        'CB_OPIS
        '
        Me.CB_OPIS.AutoSize = True
        Me.CB_OPIS.Location = New System.Drawing.Point(6, 65)
        Me.CB_OPIS.Name = "CB_OPIS"
        Me.CB_OPIS.Size = New System.Drawing.Size(78, 17)
        Me.CB_OPIS.TabIndex = 41
        Me.CB_OPIS.Text = "opis/uwagi"
        Me.CB_OPIS.UseVisualStyleBackColor = True
        '
        'CB_OPIS_HTML
        '
        Me.CB_OPIS_HTML.AutoSize = True
        Me.CB_OPIS_HTML.Location = New System.Drawing.Point(6, 88)
        Me.CB_OPIS_HTML.Name = "CB_OPIS_HTML"
        Me.CB_OPIS_HTML.Size = New System.Drawing.Size(138, 17)
        Me.CB_OPIS_HTML.TabIndex = 42
        Me.CB_OPIS_HTML.Text = "opis pełna specyfikacja"
        Me.CB_OPIS_HTML.UseVisualStyleBackColor = True
        '
        'CB_FTP
        '
        Me.CB_FTP.AutoSize = True
        Me.CB_FTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CB_FTP.Location = New System.Drawing.Point(33, 79)
        Me.CB_FTP.Name = "CB_FTP"
        Me.CB_FTP.Size = New System.Drawing.Size(116, 17)
        Me.CB_FTP.TabIndex = 47
        Me.CB_FTP.Text = "Wysyłaj na FTP"
        Me.CB_FTP.UseVisualStyleBackColor = True
        '
        'CB_Automat
        '
        Me.CB_Automat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CB_Automat.Location = New System.Drawing.Point(33, 13)
        Me.CB_Automat.Name = "CB_Automat"
        Me.CB_Automat.Size = New System.Drawing.Size(324, 29)
        Me.CB_Automat.TabIndex = 36
        Me.CB_Automat.Text = "Automatycznie sprawdzaj czy są dane do eksportu."
        Me.CB_Automat.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.Location = New System.Drawing.Point(477, 20)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 76)
        Me.Button1.TabIndex = 35
        Me.Button1.Text = "Eksportuj teraz" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(62, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Sprawdzaj co [s]"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(153, 43)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(68, 20)
        Me.NumericUpDown1.TabIndex = 25
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1.Value = New Decimal(New Integer() {3600, 0, 0, 0})
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 1000
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Eksport Optima FS => CSV"
        Me.NotifyIcon1.Visible = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(649, 432)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(657, 459)
        Me.MinimumSize = New System.Drawing.Size(657, 459)
        Me.Name = "Form1"
        Me.Text = "Eksport towarów Subiekt GT => XML"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel_Wiadomosc_SMS.ResumeLayout(False)
        Me.Panel_Wiadomosc_SMS.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_Wiadomosc_SMS As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CB_Symbol As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Producent As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Nazwa As System.Windows.Forms.CheckBox
    Friend WithEvents CB_WWW As System.Windows.Forms.CheckBox
    Friend WithEvents CB_OPIS As System.Windows.Forms.CheckBox
    Friend WithEvents CB_OPIS_HTML As System.Windows.Forms.CheckBox
    Friend WithEvents CB_FTP As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Automat As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents CB_VATs As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Grupa As System.Windows.Forms.CheckBox
    Friend WithEvents CB_VATz As System.Windows.Forms.CheckBox
    Friend WithEvents CB_EAN As System.Windows.Forms.CheckBox
    Friend WithEvents CB_StanMag As System.Windows.Forms.CheckBox
    Friend WithEvents CB_W3 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_W2 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_W1 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C3 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C2 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button_ZapiszKontrole As System.Windows.Forms.Button
    Friend WithEvents CB_W10 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_W9 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_W8 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C10 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C9 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C8 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_W7 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C7 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_W6 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_W5 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_W4 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C6 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C5 As System.Windows.Forms.CheckBox
    Friend WithEvents CB_C4 As System.Windows.Forms.CheckBox

End Class
