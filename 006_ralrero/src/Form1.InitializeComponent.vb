Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ZalogujSięToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_posiedzenia = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_sesje = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_komisje = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZarządToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.OdświeżPosiedzenieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PoprzedniePosiedzenieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NastępnePosiedzenieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UstawieniaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.EdytujPorządekObradToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EksportPorzadkuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UkryjOpcjeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RozwińWszystkiePunktyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UkryjNarzędziaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProtokółZPosiedzeniaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListaObecnościToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.raportyobecnosci = New System.Windows.Forms.ToolStripMenuItem()
        Me.AktywnośćUżytkownikówToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GłosowanieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DyskusjaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.zarzadzanie_dyskusja = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZarzadzaniePytaniamiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WypowiedźToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinutaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinutyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MiutyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinutyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinutToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DowolnyCzasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.customczas = New System.Windows.Forms.ToolStripTextBox()
        Me.menu_przerwa = New System.Windows.Forms.ToolStripMenuItem()
        Me.mp5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mp10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mp15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mp20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mp25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mp30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mp45 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mp60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NagraniaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NagrywaniePosiedzeniaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OdtwórzNagranieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransmitujNaŻywoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GłosowanieToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rejestr = New System.Windows.Forms.ToolStripMenuItem()
        Me.KomunikatyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepozytoriumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BazaDokumentow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_wyslij_email = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_wyslij_sms = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_zaproszenia = New System.Windows.Forms.ToolStripMenuItem()
        Me.wyslijdokumenty = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ArchiwumSMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArchiwumEMAILToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dokumentyprzeslane = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZarzadzanieKontaktamiV2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UstawieniaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_komunikator = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_ustawienia = New System.Windows.Forms.ToolStripMenuItem()
        Me.KonfiguratorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UruchomPulpitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UstawFolderNotatekToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GłosowanieToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrybDlaNiedowidzącychToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.wlaczdzwiek = New System.Windows.Forms.ToolStripMenuItem()
        Me.WyłączAutologowanieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SdfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.PomocToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PomocToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PokażFolderAplikacjiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OProgramieToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.browser = New System.Windows.Forms.WebBrowser()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.users = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chat_status = New System.Windows.Forms.Label()
        Me.wyloguj = New System.Windows.Forms.Button()
        Me.comet = New System.Windows.Forms.WebBrowser()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stzalogowany = New System.Windows.Forms.ToolStripStatusLabel()
        Me.status_zalogowany = New System.Windows.Forms.ToolStripStatusLabel()
        Me.kredyty1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.kredyty2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.serwer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bwStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bwProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.asdasd = New System.Windows.Forms.ToolStripStatusLabel()
        Me.spolaczenie = New System.Windows.Forms.ToolStripStatusLabel()
        Me.wersja = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmenu_zmien_nazwe = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmenu_edytuj_link = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmenu_usun_zalacznik = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmenu_zatwierdz_uchwale = New System.Windows.Forms.ToolStripMenuItem()
        Me.NiePodjętoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmenu_uchwala_separator = New System.Windows.Forms.ToolStripSeparator()
        Me.cmenu_glosowanie = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmenu_ankieta = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PokażPosiedzenieWAsystencieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InteraktywnaObsługaPosiedzeniaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PokażWPrzeglądarceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ĄdkuObradToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.harmonogram_menu = New System.Windows.Forms.ToolStripMenuItem()
        Me.glosowanie = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmenu_ustawienia_posiedzenia = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmenu_posiedzenia = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cm_punkt_uchwala = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_punkt_zalacznik = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_punkt_notatka = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_punkt_link = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_punkt_glosowanie = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_punkt_wypowiedz = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cm_punkt_zakonczony = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_punkt_ustawienia = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_punkt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ZmininalizujDoPaskaZadańToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZamknijProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ni = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PingPong = New System.Windows.Forms.Timer(Me.components)
        Me.logowacz = New System.Windows.Forms.Timer(Me.components)
        Me.smstimer = New System.Windows.Forms.Timer(Me.components)
        Me.interpelacje_timer = New System.Windows.Forms.Timer(Me.components)
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorkerSMS = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker_url = New System.ComponentModel.BackgroundWorker()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.MenuStrip2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenu.SuspendLayout()
        Me.cmenu_posiedzenia.SuspendLayout()
        Me.cm_punkt.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 658)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.MenuStrip1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.MenuStrip2, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1008, 26)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'ZalogujSięToolStripMenuItem
        '
        Me.ZalogujSięToolStripMenuItem.Name = "ZalogujSięToolStripMenuItem"
        Me.ZalogujSięToolStripMenuItem.Size = New System.Drawing.Size(83, 20)
        Me.ZalogujSięToolStripMenuItem.Text = "Zaloguj się"
        '
        'StartToolStripMenuItem
        '
        Me.StartToolStripMenuItem.Name = "StartToolStripMenuItem"
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.StartToolStripMenuItem.Text = "Start"
        Me.StartToolStripMenuItem.Visible = False
        '
        'menu_posiedzenia
        '
        Me.menu_posiedzenia.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_sesje, Me.menu_komisje, Me.ZarządToolStripMenuItem, Me.ToolStripSeparator3, Me.OdświeżPosiedzenieToolStripMenuItem, Me.PoprzedniePosiedzenieToolStripMenuItem, Me.NastępnePosiedzenieToolStripMenuItem, Me.UstawieniaToolStripMenuItem1, Me.ToolStripSeparator6, Me.EdytujPorządekObradToolStripMenuItem, Me.EksportPorzadkuToolStripMenuItem, Me.UkryjOpcjeToolStripMenuItem, Me.RozwińWszystkiePunktyToolStripMenuItem, Me.UkryjNarzędziaToolStripMenuItem, Me.ProtokółZPosiedzeniaToolStripMenuItem, Me.ListaObecnościToolStripMenuItem, Me.raportyobecnosci, Me.AktywnośćUżytkownikówToolStripMenuItem, Me.GłosowanieToolStripMenuItem, Me.DyskusjaToolStripMenuItem, Me.WypowiedźToolStripMenuItem, Me.menu_przerwa, Me.NagraniaToolStripMenuItem})
        Me.menu_posiedzenia.Name = "menu_posiedzenia"
        Me.menu_posiedzenia.Size = New System.Drawing.Size(83, 20)
        Me.menu_posiedzenia.Text = "Posiedzenia"
        Me.menu_posiedzenia.Visible = False
        '
        'menu_sesje
        '
        Me.menu_sesje.Name = "menu_sesje"
        Me.menu_sesje.Size = New System.Drawing.Size(201, 22)
        Me.menu_sesje.Text = "Sesje"
        '
        'menu_komisje
        '
        Me.menu_komisje.Name = "menu_komisje"
        Me.menu_komisje.Size = New System.Drawing.Size(201, 22)
        Me.menu_komisje.Text = "Komisje"
        '
        'ZarządToolStripMenuItem
        '
        Me.ZarządToolStripMenuItem.Name = "ZarządToolStripMenuItem"
        Me.ZarządToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ZarządToolStripMenuItem.Text = "Zarząd"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(198, 6)
        '
        'OdświeżPosiedzenieToolStripMenuItem
        '
        Me.OdświeżPosiedzenieToolStripMenuItem.Name = "OdświeżPosiedzenieToolStripMenuItem"
        Me.OdświeżPosiedzenieToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.OdświeżPosiedzenieToolStripMenuItem.Text = "Odśwież posiedzenie"
        '
        'PoprzedniePosiedzenieToolStripMenuItem
        '
        Me.PoprzedniePosiedzenieToolStripMenuItem.Name = "PoprzedniePosiedzenieToolStripMenuItem"
        Me.PoprzedniePosiedzenieToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.PoprzedniePosiedzenieToolStripMenuItem.Text = "Poprzednie posiedzenie"
        '
        'NastępnePosiedzenieToolStripMenuItem
        '
        Me.NastępnePosiedzenieToolStripMenuItem.Name = "NastępnePosiedzenieToolStripMenuItem"
        Me.NastępnePosiedzenieToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.NastępnePosiedzenieToolStripMenuItem.Text = "Następne posiedzenie"
        '
        'UstawieniaToolStripMenuItem1
        '
        Me.UstawieniaToolStripMenuItem1.Name = "UstawieniaToolStripMenuItem1"
        Me.UstawieniaToolStripMenuItem1.Size = New System.Drawing.Size(201, 22)
        Me.UstawieniaToolStripMenuItem1.Text = "Ustawienia"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(198, 6)
        '
        'EdytujPorządekObradToolStripMenuItem
        '
        Me.EdytujPorządekObradToolStripMenuItem.Name = "EdytujPorządekObradToolStripMenuItem"
        Me.EdytujPorządekObradToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.EdytujPorządekObradToolStripMenuItem.Text = "Edytuj porządek obrad"
        '
        'EksportPorzadkuToolStripMenuItem
        '
        Me.EksportPorzadkuToolStripMenuItem.Name = "EksportPorzadkuToolStripMenuItem"
        Me.EksportPorzadkuToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.EksportPorzadkuToolStripMenuItem.Text = "Eksport porządku"
        '
        'UkryjOpcjeToolStripMenuItem
        '
        Me.UkryjOpcjeToolStripMenuItem.Name = "UkryjOpcjeToolStripMenuItem"
        Me.UkryjOpcjeToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.UkryjOpcjeToolStripMenuItem.Text = "Ukryj opcje"
        '
        'RozwińWszystkiePunktyToolStripMenuItem
        '
        Me.RozwińWszystkiePunktyToolStripMenuItem.Name = "RozwińWszystkiePunktyToolStripMenuItem"
        Me.RozwińWszystkiePunktyToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.RozwińWszystkiePunktyToolStripMenuItem.Text = "Rozwiń wszystkie punkty"
        '
        'UkryjNarzędziaToolStripMenuItem
        '
        Me.UkryjNarzędziaToolStripMenuItem.Name = "UkryjNarzędziaToolStripMenuItem"
        Me.UkryjNarzędziaToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.UkryjNarzędziaToolStripMenuItem.Text = "Ukryj narzędzia"
        '
        'ProtokółZPosiedzeniaToolStripMenuItem
        '
        Me.ProtokółZPosiedzeniaToolStripMenuItem.Name = "ProtokółZPosiedzeniaToolStripMenuItem"
        Me.ProtokółZPosiedzeniaToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ProtokółZPosiedzeniaToolStripMenuItem.Text = "Protokół z posiedzenia"
        '
        'ListaObecnościToolStripMenuItem
        '
        Me.ListaObecnościToolStripMenuItem.Name = "ListaObecnościToolStripMenuItem"
        Me.ListaObecnościToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ListaObecnościToolStripMenuItem.Text = "Lista obecności"
        '
        'raportyobecnosci
        '
        Me.raportyobecnosci.Name = "raportyobecnosci"
        Me.raportyobecnosci.Size = New System.Drawing.Size(201, 22)
        Me.raportyobecnosci.Text = "Raporty obecności"
        Me.raportyobecnosci.Visible = False
        '
        'AktywnośćUżytkownikówToolStripMenuItem
        '
        Me.AktywnośćUżytkownikówToolStripMenuItem.Name = "AktywnośćUżytkownikówToolStripMenuItem"
        Me.AktywnośćUżytkownikówToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.AktywnośćUżytkownikówToolStripMenuItem.Text = "Aktywność użytkowników"
        '
        'GłosowanieToolStripMenuItem
        '
        Me.GłosowanieToolStripMenuItem.Name = "GłosowanieToolStripMenuItem"
        Me.GłosowanieToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.GłosowanieToolStripMenuItem.Text = "Głosowanie"
        '
        'DyskusjaToolStripMenuItem
        '
        Me.DyskusjaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem, Me.zarzadzanie_dyskusja, Me.ZarzadzaniePytaniamiToolStripMenuItem})
        Me.DyskusjaToolStripMenuItem.Name = "DyskusjaToolStripMenuItem"
        Me.DyskusjaToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.DyskusjaToolStripMenuItem.Text = "Dyskusja"
        '
        'ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem
        '
        Me.ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem.Name = "ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem"
        Me.ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem.Text = "Zgłoś się do dyskusji / zrezygnuj"
        '
        'zarzadzanie_dyskusja
        '
        Me.zarzadzanie_dyskusja.Name = "zarzadzanie_dyskusja"
        Me.zarzadzanie_dyskusja.Size = New System.Drawing.Size(266, 22)
        Me.zarzadzanie_dyskusja.Text = "Zarządzanie dyskusją"
        '
        'ZarzadzaniePytaniamiToolStripMenuItem
        '
        Me.ZarzadzaniePytaniamiToolStripMenuItem.Name = "ZarzadzaniePytaniamiToolStripMenuItem"
        Me.ZarzadzaniePytaniamiToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ZarzadzaniePytaniamiToolStripMenuItem.Text = "Zarządzanie pytaniami"
        '
        'WypowiedźToolStripMenuItem
        '
        Me.WypowiedźToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.MinutaToolStripMenuItem, Me.MinutyToolStripMenuItem, Me.MiutyToolStripMenuItem, Me.MinutyToolStripMenuItem1, Me.MinutToolStripMenuItem, Me.MinutToolStripMenuItem1, Me.MinutToolStripMenuItem2, Me.DowolnyCzasToolStripMenuItem})
        Me.WypowiedźToolStripMenuItem.Name = "WypowiedźToolStripMenuItem"
        Me.WypowiedźToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.WypowiedźToolStripMenuItem.Text = "Wypowiedź"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(130, 22)
        Me.ToolStripMenuItem2.Text = "30 sekund"
        '
        'MinutaToolStripMenuItem
        '
        Me.MinutaToolStripMenuItem.Name = "MinutaToolStripMenuItem"
        Me.MinutaToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.MinutaToolStripMenuItem.Text = "1 minuta"
        '
        'MinutyToolStripMenuItem
        '
        Me.MinutyToolStripMenuItem.Name = "MinutyToolStripMenuItem"
        Me.MinutyToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.MinutyToolStripMenuItem.Text = "2 minuty"
        '
        'MiutyToolStripMenuItem
        '
        Me.MiutyToolStripMenuItem.Name = "MiutyToolStripMenuItem"
        Me.MiutyToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.MiutyToolStripMenuItem.Text = "3 minuty"
        '
        'MinutyToolStripMenuItem1
        '
        Me.MinutyToolStripMenuItem1.Name = "MinutyToolStripMenuItem1"
        Me.MinutyToolStripMenuItem1.Size = New System.Drawing.Size(130, 22)
        Me.MinutyToolStripMenuItem1.Text = "4 minuty"
        '
        'MinutToolStripMenuItem
        '
        Me.MinutToolStripMenuItem.Name = "MinutToolStripMenuItem"
        Me.MinutToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.MinutToolStripMenuItem.Text = "5 minut"
        '
        'MinutToolStripMenuItem1
        '
        Me.MinutToolStripMenuItem1.Name = "MinutToolStripMenuItem1"
        Me.MinutToolStripMenuItem1.Size = New System.Drawing.Size(130, 22)
        Me.MinutToolStripMenuItem1.Text = "10 minut"
        '
        'MinutToolStripMenuItem2
        '
        Me.MinutToolStripMenuItem2.Name = "MinutToolStripMenuItem2"
        Me.MinutToolStripMenuItem2.Size = New System.Drawing.Size(130, 22)
        Me.MinutToolStripMenuItem2.Text = "15 minut"
        '
        'DowolnyCzasToolStripMenuItem
        '
        Me.DowolnyCzasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.customczas})
        Me.DowolnyCzasToolStripMenuItem.Name = "DowolnyCzasToolStripMenuItem"
        Me.DowolnyCzasToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.DowolnyCzasToolStripMenuItem.Text = "Dowolny czas"
        '
        'customczas
        '
        Me.customczas.Name = "customczas"
        Me.customczas.Size = New System.Drawing.Size(100, 23)
        '
        'menu_przerwa
        '
        Me.menu_przerwa.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mp5, Me.mp10, Me.mp15, Me.mp20, Me.mp25, Me.mp30, Me.mp45, Me.mp60})
        Me.menu_przerwa.Name = "menu_przerwa"
        Me.menu_przerwa.Size = New System.Drawing.Size(201, 22)
        Me.menu_przerwa.Text = "Przerwa"
        '
        'mp5
        '
        Me.mp5.Name = "mp5"
        Me.mp5.Size = New System.Drawing.Size(104, 22)
        Me.mp5.Text = "5 minut"
        '
        'mp10
        '
        Me.mp10.Name = "mp10"
        Me.mp10.Size = New System.Drawing.Size(104, 22)
        Me.mp10.Text = "10 minut"
        '
        'mp15
        '
        Me.mp15.Name = "mp15"
        Me.mp15.Size = New System.Drawing.Size(104, 22)
        Me.mp15.Text = "15 minut"
        '
        'mp20
        '
        Me.mp20.Name = "mp20"
        Me.mp20.Size = New System.Drawing.Size(104, 22)
        Me.mp20.Text = "20 minut"
        '
        'mp25
        '
        Me.mp25.Name = "mp25"
        Me.mp25.Size = New System.Drawing.Size(104, 22)
        Me.mp25.Text = "25 minut"
        '
        'mp30
        '
        Me.mp30.Name = "mp30"
        Me.mp30.Size = New System.Drawing.Size(104, 22)
        Me.mp30.Text = "30 minut"
        '
        'mp45
        '
        Me.mp45.Name = "mp45"
        Me.mp45.Size = New System.Drawing.Size(104, 22)
        Me.mp45.Text = "45 minut"
        '
        'mp60
        '
        Me.mp60.Name = "mp60"
        Me.mp60.Size = New System.Drawing.Size(104, 22)
        Me.mp60.Text = "60 minut"
        '
        'NagraniaToolStripMenuItem
        '
        Me.NagraniaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NagrywaniePosiedzeniaToolStripMenuItem, Me.OdtwórzNagranieToolStripMenuItem, Me.TransmitujNaŻywoToolStripMenuItem})
        Me.NagraniaToolStripMenuItem.Name = "NagraniaToolStripMenuItem"
        Me.NagraniaToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.NagraniaToolStripMenuItem.Text = "Nagrania"
        '
        'NagrywaniePosiedzeniaToolStripMenuItem
        '
        Me.NagrywaniePosiedzeniaToolStripMenuItem.Name = "NagrywaniePosiedzeniaToolStripMenuItem"
        Me.NagrywaniePosiedzeniaToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.NagrywaniePosiedzeniaToolStripMenuItem.Text = "Nagrywanie posiedzenia"
        '
        'OdtwórzNagranieToolStripMenuItem
        '
        Me.OdtwórzNagranieToolStripMenuItem.Name = "OdtwórzNagranieToolStripMenuItem"
        Me.OdtwórzNagranieToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.OdtwórzNagranieToolStripMenuItem.Text = "Odtwórz nagranie"
        '
        'TransmitujNaŻywoToolStripMenuItem
        '
        Me.TransmitujNaŻywoToolStripMenuItem.Name = "TransmitujNaŻywoToolStripMenuItem"
        Me.TransmitujNaŻywoToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.TransmitujNaŻywoToolStripMenuItem.Text = "Transmituj na żywo"
        '
        'GłosowanieToolStripMenuItem1
        '
        Me.GłosowanieToolStripMenuItem1.Name = "GłosowanieToolStripMenuItem1"
        Me.GłosowanieToolStripMenuItem1.Size = New System.Drawing.Size(77, 20)
        Me.GłosowanieToolStripMenuItem1.Text = "Głosowanie"
        Me.GłosowanieToolStripMenuItem1.Visible = False
        '
        'rejestr
        '
        Me.rejestr.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.interpelacje_button, Me.KomunikatyToolStripMenuItem, Me.RepozytoriumToolStripMenuItem, Me.BazaDokumentow})
        Me.rejestr.Name = "rejestr"
        Me.rejestr.Size = New System.Drawing.Size(57, 20)
        Me.rejestr.Text = "Rejestr"
        Me.rejestr.Visible = False
        '
        'KomunikatyToolStripMenuItem
        '
        Me.KomunikatyToolStripMenuItem.Name = "KomunikatyToolStripMenuItem"
        Me.KomunikatyToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.KomunikatyToolStripMenuItem.Text = "Komunikaty"
        Me.KomunikatyToolStripMenuItem.Visible = False
        '
        'RepozytoriumToolStripMenuItem
        '
        Me.RepozytoriumToolStripMenuItem.Name = "RepozytoriumToolStripMenuItem"
        Me.RepozytoriumToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.RepozytoriumToolStripMenuItem.Text = "Repozytorium"
        Me.RepozytoriumToolStripMenuItem.Visible = False
        '
        'BazaDokumentow
        '
        Me.BazaDokumentow.Name = "BazaDokumentow"
        Me.BazaDokumentow.Size = New System.Drawing.Size(208, 22)
        Me.BazaDokumentow.Text = "Baza dokumentów"
        Me.BazaDokumentow.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_wyslij_email, Me.menu_wyslij_sms, Me.menu_zaproszenia, Me.wyslijdokumenty, Me.ToolStripSeparator4, Me.ArchiwumSMSToolStripMenuItem, Me.ArchiwumEMAILToolStripMenuItem, Me.dokumentyprzeslane, Me.ZarzadzanieKontaktamiV2ToolStripMenuItem, Me.UstawieniaToolStripMenuItem})
        Me.ToolStripMenuItem1.Image = Global.ralrero.My.Resources.Resources.email
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(103, 20)
        Me.ToolStripMenuItem1.Text = "Korespondencja"
        Me.ToolStripMenuItem1.Visible = False
        '
        'menu_wyslij_email
        '
        Me.menu_wyslij_email.Name = "menu_wyslij_email"
        Me.menu_wyslij_email.Size = New System.Drawing.Size(195, 22)
        Me.menu_wyslij_email.Text = "Wyślij e-mail"
        '
        'menu_wyslij_sms
        '
        Me.menu_wyslij_sms.Name = "menu_wyslij_sms"
        Me.menu_wyslij_sms.Size = New System.Drawing.Size(195, 22)
        Me.menu_wyslij_sms.Text = "Wyślij SMS"
        '
        'menu_zaproszenia
        '
        Me.menu_zaproszenia.Name = "menu_zaproszenia"
        Me.menu_zaproszenia.Size = New System.Drawing.Size(195, 22)
        Me.menu_zaproszenia.Text = "Zaproszenia"
        Me.menu_zaproszenia.Visible = False
        '
        'wyslijdokumenty
        '
        Me.wyslijdokumenty.Name = "wyslijdokumenty"
        Me.wyslijdokumenty.Size = New System.Drawing.Size(195, 22)
        Me.wyslijdokumenty.Text = "Wyślij dokumenty"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(192, 6)
        '
        'ArchiwumSMSToolStripMenuItem
        '
        Me.ArchiwumSMSToolStripMenuItem.Name = "ArchiwumSMSToolStripMenuItem"
        Me.ArchiwumSMSToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.ArchiwumSMSToolStripMenuItem.Text = "Archiwum SMS"
        '
        'ArchiwumEMAILToolStripMenuItem
        '
        Me.ArchiwumEMAILToolStripMenuItem.Name = "ArchiwumEMAILToolStripMenuItem"
        Me.ArchiwumEMAILToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.ArchiwumEMAILToolStripMenuItem.Text = "Archiwum e-mail"
        '
        'dokumentyprzeslane
        '
        Me.dokumentyprzeslane.Name = "dokumentyprzeslane"
        Me.dokumentyprzeslane.Size = New System.Drawing.Size(195, 22)
        Me.dokumentyprzeslane.Text = "Dokumenty przesłane"
        '
        'ZarzadzanieKontaktamiV2ToolStripMenuItem
        '
        Me.ZarzadzanieKontaktamiV2ToolStripMenuItem.Name = "ZarzadzanieKontaktamiV2ToolStripMenuItem"
        Me.ZarzadzanieKontaktamiV2ToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.ZarzadzanieKontaktamiV2ToolStripMenuItem.Text = "Zarządzanie kontaktami"
        '
        'UstawieniaToolStripMenuItem
        '
        Me.UstawieniaToolStripMenuItem.Name = "UstawieniaToolStripMenuItem"
        Me.UstawieniaToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.UstawieniaToolStripMenuItem.Text = "Ustawienia"
        '
        'menu_komunikator
        '
        Me.menu_komunikator.Name = "menu_komunikator"
        Me.menu_komunikator.Size = New System.Drawing.Size(83, 20)
        Me.menu_komunikator.Text = "Komunikator"
        Me.menu_komunikator.Visible = False
        '
        'menu_ustawienia
        '
        Me.menu_ustawienia.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KonfiguratorToolStripMenuItem, Me.UruchomPulpitToolStripMenuItem, Me.UstawFolderNotatekToolStripMenuItem, Me.GłosowanieToolStripMenuItem2, Me.TrybDlaNiedowidzącychToolStripMenuItem, Me.wlaczdzwiek, Me.WyłączAutologowanieToolStripMenuItem, Me.DToolStripMenuItem, Me.SdfToolStripMenuItem})
        Me.menu_ustawienia.Name = "menu_ustawienia"
        Me.menu_ustawienia.Size = New System.Drawing.Size(77, 20)
        Me.menu_ustawienia.Text = "Ustawienia"
        Me.menu_ustawienia.Visible = False
        '
        'KonfiguratorToolStripMenuItem
        '
        Me.KonfiguratorToolStripMenuItem.Name = "KonfiguratorToolStripMenuItem"
        Me.KonfiguratorToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.KonfiguratorToolStripMenuItem.Text = "Konfigurator"
        '
        'UruchomPulpitToolStripMenuItem
        '
        Me.UruchomPulpitToolStripMenuItem.Name = "UruchomPulpitToolStripMenuItem"
        Me.UruchomPulpitToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.UruchomPulpitToolStripMenuItem.Text = "Uruchom pulpit"
        '
        'UstawFolderNotatekToolStripMenuItem
        '
        Me.UstawFolderNotatekToolStripMenuItem.Name = "UstawFolderNotatekToolStripMenuItem"
        Me.UstawFolderNotatekToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.UstawFolderNotatekToolStripMenuItem.Text = "Ustaw folder notatek"
        '
        'GłosowanieToolStripMenuItem2
        '
        Me.GłosowanieToolStripMenuItem2.Name = "GłosowanieToolStripMenuItem2"
        Me.GłosowanieToolStripMenuItem2.Size = New System.Drawing.Size(201, 22)
        Me.GłosowanieToolStripMenuItem2.Text = "Głosowanie"
        '
        'TrybDlaNiedowidzącychToolStripMenuItem
        '
        Me.TrybDlaNiedowidzącychToolStripMenuItem.Name = "TrybDlaNiedowidzącychToolStripMenuItem"
        Me.TrybDlaNiedowidzącychToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.TrybDlaNiedowidzącychToolStripMenuItem.Text = "Tryb dla niedowidzących"
        '
        'wlaczdzwiek
        '
        Me.wlaczdzwiek.Name = "wlaczdzwiek"
        Me.wlaczdzwiek.Size = New System.Drawing.Size(201, 22)
        Me.wlaczdzwiek.Text = "Włącz dźwięk"
        '
        'WyłączAutologowanieToolStripMenuItem
        '
        Me.WyłączAutologowanieToolStripMenuItem.Name = "WyłączAutologowanieToolStripMenuItem"
        Me.WyłączAutologowanieToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.WyłączAutologowanieToolStripMenuItem.Text = "Wyłącz autologowanie"
        '
        'DToolStripMenuItem
        '
        Me.DToolStripMenuItem.Name = "DToolStripMenuItem"
        Me.DToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.DToolStripMenuItem.Text = "D"
        '
        'SdfToolStripMenuItem
        '
        Me.SdfToolStripMenuItem.Name = "SdfToolStripMenuItem"
        Me.SdfToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.SdfToolStripMenuItem.Text = "Sdf"
        Me.SdfToolStripMenuItem.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.MenuBar
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZalogujSięToolStripMenuItem, Me.StartToolStripMenuItem, Me.menu_posiedzenia, Me.GłosowanieToolStripMenuItem1, Me.rejestr, Me.ToolStripMenuItem1, Me.menu_komunikator, Me.menu_ustawienia})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(848, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'PomocToolStripMenuItem1
        '
        Me.PomocToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PomocToolStripMenuItem, Me.PokażFolderAplikacjiToolStripMenuItem, Me.OProgramieToolStripMenuItem1})
        Me.PomocToolStripMenuItem1.Name = "PomocToolStripMenuItem1"
        Me.PomocToolStripMenuItem1.Size = New System.Drawing.Size(44, 20)
        Me.PomocToolStripMenuItem1.Text = "Pomoc"
        '
        'PomocToolStripMenuItem
        '
        Me.PomocToolStripMenuItem.Name = "PomocToolStripMenuItem"
        Me.PomocToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PomocToolStripMenuItem.Text = "Pomoc"
        '
        'PokażFolderAplikacjiToolStripMenuItem
        '
        Me.PokażFolderAplikacjiToolStripMenuItem.Name = "PokażFolderAplikacjiToolStripMenuItem"
        Me.PokażFolderAplikacjiToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PokażFolderAplikacjiToolStripMenuItem.Text = "Pokaż folder aplikacji"
        '
        'OProgramieToolStripMenuItem1
        '
        Me.OProgramieToolStripMenuItem1.Name = "OProgramieToolStripMenuItem1"
        Me.OProgramieToolStripMenuItem1.Size = New System.Drawing.Size(195, 22)
        Me.OProgramieToolStripMenuItem1.Text = "O programie"
        '
        'MenuStrip2
        '
        Me.MenuStrip2.BackColor = System.Drawing.SystemColors.MenuBar
        Me.MenuStrip2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PomocToolStripMenuItem1})
        Me.MenuStrip2.Location = New System.Drawing.Point(848, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.MenuStrip2.Size = New System.Drawing.Size(160, 26)
        Me.MenuStrip2.TabIndex = 1
        Me.MenuStrip2.Text = "MenuStrip2"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.TableLayoutPanel3.Controls.Add(Me.browser, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 26)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(1008, 632)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'browser
        '
        Me.browser.AllowWebBrowserDrop = False
        Me.browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.browser.IsWebBrowserContextMenuEnabled = False
        Me.browser.Location = New System.Drawing.Point(0, 0)
        Me.browser.Margin = New System.Windows.Forms.Padding(0)
        Me.browser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browser.Name = "browser"
        Me.browser.ScriptErrorsSuppressed = True
        Me.browser.Size = New System.Drawing.Size(768, 632)
        Me.browser.TabIndex = 0
        Me.browser.WebBrowserShortcutsEnabled = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(768, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 632)
        Me.Panel1.TabIndex = 1
        Me.Panel1.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 632)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(232, 606)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Użytkownicy"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.users, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Panel2, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(232, 606)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'users
        '
        Me.users.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.users.Dock = System.Windows.Forms.DockStyle.Fill
        Me.users.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.users.FullRowSelect = True
        Me.users.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.users.Location = New System.Drawing.Point(0, 0)
        Me.users.Margin = New System.Windows.Forms.Padding(0)
        Me.users.MultiSelect = False
        Me.users.Name = "users"
        Me.users.Size = New System.Drawing.Size(232, 546)
        Me.users.SmallImageList = Me.ImageList1
        Me.users.TabIndex = 0
        Me.users.UseCompatibleStateImageBehavior = False
        Me.users.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Użytkownicy"
        Me.ColumnHeader2.Width = 210
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chat_status)
        Me.Panel2.Controls.Add(Me.wyloguj)
        Me.Panel2.Controls.Add(Me.comet)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 546)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(232, 60)
        Me.Panel2.TabIndex = 1
        '
        'chat_status
        '
        Me.chat_status.Location = New System.Drawing.Point(3, 6)
        Me.chat_status.Name = "chat_status"
        Me.chat_status.Size = New System.Drawing.Size(226, 18)
        Me.chat_status.TabIndex = 0
        Me.chat_status.Text = "Niedostępny"
        '
        'wyloguj
        '
        Me.wyloguj.Location = New System.Drawing.Point(3, 28)
        Me.wyloguj.Name = "wyloguj"
        Me.wyloguj.Size = New System.Drawing.Size(100, 26)
        Me.wyloguj.TabIndex = 1
        Me.wyloguj.Text = "Wyloguj"
        Me.wyloguj.UseVisualStyleBackColor = True
        '
        'comet
        '
        Me.comet.Location = New System.Drawing.Point(210, 34)
        Me.comet.MinimumSize = New System.Drawing.Size(20, 20)
        Me.comet.Name = "comet"
        Me.comet.ScriptErrorsSuppressed = True
        Me.comet.Size = New System.Drawing.Size(20, 20)
        Me.comet.TabIndex = 2
        Me.comet.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Status, Me.stzalogowany, Me.status_zalogowany, Me.kredyty1, Me.kredyty2, Me.serwer, Me.bwStatus, Me.bwProgress, Me.asdasd, Me.spolaczenie, Me.wersja})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 658)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'Status
        '
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(12, 17)
        '
        'stzalogowany
        '
        Me.stzalogowany.Name = "stzalogowany"
        Me.stzalogowany.Size = New System.Drawing.Size(83, 17)
        Me.stzalogowany.Text = "Użytkownik:"
        '
        'status_zalogowany
        '
        Me.status_zalogowany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.status_zalogowany.Name = "status_zalogowany"
        Me.status_zalogowany.Size = New System.Drawing.Size(12, 17)
        Me.status_zalogowany.Visible = False
        '
        'kredyty1
        '
        Me.kredyty1.Name = "kredyty1"
        Me.kredyty1.Size = New System.Drawing.Size(64, 17)
        Me.kredyty1.Text = "Kredyty:"
        Me.kredyty1.Visible = False
        '
        'kredyty2
        '
        Me.kredyty2.Name = "kredyty2"
        Me.kredyty2.Size = New System.Drawing.Size(18, 17)
        Me.kredyty2.Text = "0"
        Me.kredyty2.Visible = False
        '
        'serwer
        '
        Me.serwer.Name = "serwer"
        Me.serwer.Size = New System.Drawing.Size(57, 17)
        Me.serwer.Text = "Serwer:"
        Me.serwer.Visible = False
        '
        'bwStatus
        '
        Me.bwStatus.Name = "bwStatus"
        Me.bwStatus.Size = New System.Drawing.Size(12, 17)
        Me.bwStatus.Visible = False
        '
        'bwProgress
        '
        Me.bwProgress.Name = "bwProgress"
        Me.bwProgress.Size = New System.Drawing.Size(100, 16)
        Me.bwProgress.Visible = False
        '
        'asdasd
        '
        Me.asdasd.Name = "asdasd"
        Me.asdasd.Size = New System.Drawing.Size(12, 17)
        Me.asdasd.Spring = True
        '
        'spolaczenie
        '
        Me.spolaczenie.Name = "spolaczenie"
        Me.spolaczenie.Size = New System.Drawing.Size(12, 17)
        '
        'wersja
        '
        Me.wersja.IsLink = True
        Me.wersja.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.wersja.Name = "wersja"
        Me.wersja.Size = New System.Drawing.Size(57, 17)
        Me.wersja.Text = "ralreRo"
        '
        'cmenu_zmien_nazwe
        '
        Me.cmenu_zmien_nazwe.Name = "cmenu_zmien_nazwe"
        Me.cmenu_zmien_nazwe.Size = New System.Drawing.Size(162, 22)
        Me.cmenu_zmien_nazwe.Text = "Zmień nazwę"
        '
        'cmenu_edytuj_link
        '
        Me.cmenu_edytuj_link.Name = "cmenu_edytuj_link"
        Me.cmenu_edytuj_link.Size = New System.Drawing.Size(162, 22)
        Me.cmenu_edytuj_link.Text = "Edytuj link"
        '
        'cmenu_usun_zalacznik
        '
        Me.cmenu_usun_zalacznik.Name = "cmenu_usun_zalacznik"
        Me.cmenu_usun_zalacznik.Size = New System.Drawing.Size(162, 22)
        Me.cmenu_usun_zalacznik.Text = "Usuń załącznik"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(159, 6)
        '
        'cmenu_zatwierdz_uchwale
        '
        Me.cmenu_zatwierdz_uchwale.Name = "cmenu_zatwierdz_uchwale"
        Me.cmenu_zatwierdz_uchwale.Size = New System.Drawing.Size(162, 22)
        Me.cmenu_zatwierdz_uchwale.Text = "Zatwierdź uchwałę"
        '
        'NiePodjętoToolStripMenuItem
        '
        Me.NiePodjętoToolStripMenuItem.Name = "NiePodjętoToolStripMenuItem"
        Me.NiePodjętoToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.NiePodjętoToolStripMenuItem.Text = "Nie podjęto"
        '
        'cmenu_uchwala_separator
        '
        Me.cmenu_uchwala_separator.Name = "cmenu_uchwala_separator"
        Me.cmenu_uchwala_separator.Size = New System.Drawing.Size(159, 6)
        '
        'cmenu_glosowanie
        '
        Me.cmenu_glosowanie.Name = "cmenu_glosowanie"
        Me.cmenu_glosowanie.Size = New System.Drawing.Size(162, 22)
        Me.cmenu_glosowanie.Text = "Głosowanie"
        '
        'cmenu_ankieta
        '
        Me.cmenu_ankieta.Name = "cmenu_ankieta"
        Me.cmenu_ankieta.Size = New System.Drawing.Size(162, 22)
        Me.cmenu_ankieta.Text = "Ankieta"
        '
        'ContextMenu
        '
        Me.ContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmenu_zmien_nazwe, Me.cmenu_edytuj_link, Me.cmenu_usun_zalacznik, Me.ToolStripSeparator1, Me.cmenu_zatwierdz_uchwale, Me.NiePodjętoToolStripMenuItem, Me.cmenu_uchwala_separator, Me.cmenu_glosowanie, Me.cmenu_ankieta})
        Me.ContextMenu.Name = "ContextMenu"
        Me.ContextMenu.Size = New System.Drawing.Size(190, 198)
        '
        'PokażPosiedzenieWAsystencieToolStripMenuItem
        '
        Me.PokażPosiedzenieWAsystencieToolStripMenuItem.Name = "PokażPosiedzenieWAsystencieToolStripMenuItem"
        Me.PokażPosiedzenieWAsystencieToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.PokażPosiedzenieWAsystencieToolStripMenuItem.Text = "Pokaż posiedzenie w asystencie"
        '
        'InteraktywnaObsługaPosiedzeniaToolStripMenuItem
        '
        Me.InteraktywnaObsługaPosiedzeniaToolStripMenuItem.Name = "InteraktywnaObsługaPosiedzeniaToolStripMenuItem"
        Me.InteraktywnaObsługaPosiedzeniaToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.InteraktywnaObsługaPosiedzeniaToolStripMenuItem.Text = "Interaktywna obsługa posiedzenia"
        '
        'PokażWPrzeglądarceToolStripMenuItem
        '
        Me.PokażWPrzeglądarceToolStripMenuItem.Name = "PokażWPrzeglądarceToolStripMenuItem"
        Me.PokażWPrzeglądarceToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.PokażWPrzeglądarceToolStripMenuItem.Text = "Pokaż w przeglądarce"
        '
        'ĄdkuObradToolStripMenuItem
        '
        Me.ĄdkuObradToolStripMenuItem.Name = "ĄdkuObradToolStripMenuItem"
        Me.ĄdkuObradToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.ĄdkuObradToolStripMenuItem.Text = "Edycja porządku obrad"
        '
        'harmonogram_menu
        '
        Me.harmonogram_menu.Name = "harmonogram_menu"
        Me.harmonogram_menu.Size = New System.Drawing.Size(260, 22)
        Me.harmonogram_menu.Text = "Harmonogram"
        '
        'glosowanie
        '
        Me.glosowanie.Name = "glosowanie"
        Me.glosowanie.Size = New System.Drawing.Size(260, 22)
        Me.glosowanie.Text = "Głosowanie"
        '
        'cmenu_ustawienia_posiedzenia
        '
        Me.cmenu_ustawienia_posiedzenia.Name = "cmenu_ustawienia_posiedzenia"
        Me.cmenu_ustawienia_posiedzenia.Size = New System.Drawing.Size(260, 22)
        Me.cmenu_ustawienia_posiedzenia.Text = "Ustawienia posiedzenia"
        '
        'cmenu_posiedzenia
        '
        Me.cmenu_posiedzenia.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PokażPosiedzenieWAsystencieToolStripMenuItem, Me.InteraktywnaObsługaPosiedzeniaToolStripMenuItem, Me.PokażWPrzeglądarceToolStripMenuItem, Me.ĄdkuObradToolStripMenuItem, Me.harmonogram_menu, Me.glosowanie, Me.cmenu_ustawienia_posiedzenia})
        Me.cmenu_posiedzenia.Name = "cmenu_posiedzenia"
        Me.cmenu_posiedzenia.Size = New System.Drawing.Size(250, 154)
        '
        'cm_punkt_uchwala
        '
        Me.cm_punkt_uchwala.Name = "cm_punkt_uchwala"
        Me.cm_punkt_uchwala.Size = New System.Drawing.Size(117, 22)
        Me.cm_punkt_uchwala.Text = "Uchwała"
        '
        'cm_punkt_zalacznik
        '
        Me.cm_punkt_zalacznik.Name = "cm_punkt_zalacznik"
        Me.cm_punkt_zalacznik.Size = New System.Drawing.Size(117, 22)
        Me.cm_punkt_zalacznik.Text = "Załącznik"
        '
        'cm_punkt_notatka
        '
        Me.cm_punkt_notatka.Name = "cm_punkt_notatka"
        Me.cm_punkt_notatka.Size = New System.Drawing.Size(117, 22)
        Me.cm_punkt_notatka.Text = "Notatka"
        '
        'cm_punkt_link
        '
        Me.cm_punkt_link.Name = "cm_punkt_link"
        Me.cm_punkt_link.Size = New System.Drawing.Size(117, 22)
        Me.cm_punkt_link.Text = "Link"
        '
        'cm_punkt_glosowanie
        '
        Me.cm_punkt_glosowanie.Name = "cm_punkt_glosowanie"
        Me.cm_punkt_glosowanie.Size = New System.Drawing.Size(117, 22)
        Me.cm_punkt_glosowanie.Text = "Głosowanie"
        '
        'cm_punkt_wypowiedz
        '
        Me.cm_punkt_wypowiedz.Name = "cm_punkt_wypowiedz"
        Me.cm_punkt_wypowiedz.Size = New System.Drawing.Size(117, 22)
        Me.cm_punkt_wypowiedz.Text = "Wypowiedź"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(114, 6)
        '
        'cm_punkt_zakonczony
        '
        Me.cm_punkt_zakonczony.Name = "cm_punkt_zakonczony"
        Me.cm_punkt_zakonczony.Size = New System.Drawing.Size(117, 22)
        Me.cm_punkt_zakonczony.Text = "Zakończony"
        '
        'cm_punkt_ustawienia
        '
        Me.cm_punkt_ustawienia.Name = "cm_punkt_ustawienia"
        Me.cm_punkt_ustawienia.Size = New System.Drawing.Size(117, 22)
        Me.cm_punkt_ustawienia.Text = "Ustawienia"
        '
        'cm_punkt
        '
        Me.cm_punkt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cm_punkt_uchwala, Me.cm_punkt_zalacznik, Me.cm_punkt_notatka, Me.cm_punkt_link, Me.cm_punkt_glosowanie, Me.cm_punkt_wypowiedz, Me.ToolStripSeparator5, Me.cm_punkt_zakonczony, Me.cm_punkt_ustawienia})
        Me.cm_punkt.Name = "cm_punkt"
        Me.cm_punkt.Size = New System.Drawing.Size(160, 198)
        '
        'ZmininalizujDoPaskaZadańToolStripMenuItem
        '
        Me.ZmininalizujDoPaskaZadańToolStripMenuItem.Name = "ZmininalizujDoPaskaZadańToolStripMenuItem"
        Me.ZmininalizujDoPaskaZadańToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ZmininalizujDoPaskaZadańToolStripMenuItem.Text = "Zmininalizuj do paska zadań"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(224, 6)
        '
        'ZamknijProgramToolStripMenuItem
        '
        Me.ZamknijProgramToolStripMenuItem.Name = "ZamknijProgramToolStripMenuItem"
        Me.ZamknijProgramToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ZamknijProgramToolStripMenuItem.Text = "Zamknij program"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZmininalizujDoPaskaZadańToolStripMenuItem, Me.ToolStripSeparator2, Me.ZamknijProgramToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(230, 66)
        '
        'ni
        '
        Me.ni.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ni.Icon = CType(resources.GetObject("ni.Icon"), System.Drawing.Icon)
        Me.ni.Text = "ralreRo"
        Me.ni.Visible = True
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'PingPong
        '
        Me.PingPong.Interval = 30000
        '
        'logowacz
        '
        Me.logowacz.Interval = 1000
        '
        'smstimer
        '
        Me.smstimer.Interval = 60000
        '
        'interpelacje_timer
        '
        Me.interpelacje_timer.Interval = 60000
        '
        'bw
        '
        Me.bw.WorkerReportsProgress = True
        '
        'BackgroundWorkerSMS
        '
        '
        'BackgroundWorker_url
        '
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'SaveFileDialog1
        '
        '
        'FolderBrowserDialog1
        '
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 600)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ralreRo"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenu.ResumeLayout(False)
        Me.cmenu_posiedzenia.ResumeLayout(False)
        Me.cm_punkt.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
