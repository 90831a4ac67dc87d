Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents MinutToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinutToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GłosowanieToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DyskusjaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents zarzadzanie_dyskusja As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinutaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinutyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MiutyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinutyToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DowolnyCzasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents customczas As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents UstawieniaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OdświeżPosiedzenieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PoprzedniePosiedzenieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NastępnePosiedzenieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NiePodjętoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AktywnośćUżytkownikówToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents smstimer As System.Windows.Forms.Timer
    Friend WithEvents ZarzadzaniePytaniamiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProtokółZPosiedzeniaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_punkt As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cm_punkt_uchwala As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_punkt_zalacznik As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_punkt_notatka As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_punkt_link As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_punkt_glosowanie As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_punkt_wypowiedz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cm_punkt_zakonczony As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_punkt_ustawienia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListaObecnościToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UkryjOpcjeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RozwińWszystkiePunktyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents serwer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EdytujPorządekObradToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EksportPorzadkuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KomunikatyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrybDlaNiedowidzącychToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
