Imports System.Runtime.InteropServices

Public Class Form2

    ''' <summary>
    ''' The field order must match the Win32 FLASHWINFO layout, and cbSize must hold its marshaled
    ''' size.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure FLASHWINFO
        Public cbSize As Integer
        Public hwnd As IntPtr
        Public dwFlags As Integer
        Public uCount As Integer
        Public dwTimeout As Integer
    End Structure

    ' Stop flashing. The system restores the window to its original stae.
    Const FLASHW_STOP As Integer = 0
    ' Flash the window caption.
    Const FLASHW_CAPTION As Integer = &H1
    ' Flash the taskbar button.
    Const FLASHW_TRAY As Integer = &H2
    ' Flash both the window caption and taskbar button.
    ' This is equivalent to setting the FLASHW_CAPTION | FLASHW_TRAY flags.
    Const FLASHW_ALL As Integer = (FLASHW_CAPTION Or FLASHW_TRAY)

    Private Declare Function FlashWindowEx Lib "user32.dll" (ByRef pfwi As FLASHWINFO) As Int32

    Public okno_aktywne As Boolean = True
    Public zminimalizowane As Boolean = False
    ''' <summary>
    ''' The watermark URL is built from rid once, when the form is constructed, so a later change to
    ''' rid does not affect this form.
    ''' </summary>
    Private style As String = "<style>a:link, a:visited {color:#4040ff} a:hover {color:#1a456a} #u {font-weight:bold;margin-right:10px} body {overflow:auto;margin:0px;font-family:arial;font-size:10pt;background-image: url('http://api.councilchat.example/images/rady/" & rid & "/watermark_chat.jpg'); background-repeat: no-repeat; background-attachment: fixed; background-position: center} #p2 {background-color:#e2f0f8} #p, #p2 {padding:10px;border-bottom:1px solid #cccccc} #d {font-size:8pt;color:#666666} </style>"
    ''' <summary>
    ''' r() scrolls to a y far past any real content, so the browser stops at the bottom of the
    ''' conversation.
    ''' </summary>
    Private html_start = "<html><head><meta http-equiv='Content-Type' content='text/html; charset=utf-8'>" & style & "<script language='javascript'>function r() {window.scroll(0,300050)}</script></head><body>"

    Private Sub Form_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            zminimalizowane = True
        End If
    End Sub
    Private Sub zatrzymaj_mruganie()
        ' The 'er' structure
        Dim er As FLASHWINFO
        ' Make sure that structure is empty
        er = New FLASHWINFO
        ' Set cbSize to cbSize of type
        er.cbSize = Marshal.SizeOf(er)
        ' Set the window pointer of type
        er.hwnd = Me.Handle
        ' Stop flasher.
        er.dwFlags = FLASHW_STOP
        Try
            FlashWindowEx(er)
        Catch ex As EntryPointNotFoundException
            ' poza Windows nie ma user32.dll: okno nie miga, więc nie ma czego zatrzymywać
        End Try
    End Sub

    Private Sub resetuj()
        If Not history.Document Is Nothing Then
            ' OpenNew(True) discards the whole conversation. Only the head and an open body are
            ' written, and messages are appended after it. Before a document exists, Clear does
            ' nothing.
            Me.history.Document.OpenNew(True).Write(html_start)
        End If
    End Sub

    Private Sub Form2_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate
        okno_aktywne = False
    End Sub

    Private Sub Form2_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        okno_aktywne = True
        zatrzymaj_mruganie()
        If zminimalizowane = True Then
            zminimalizowane = False
            ' This needs the document written by resetuj, since r() is defined there. The
            ' zminimalizowane flag is set on minimize and cleared only here, so the scroll runs
            ' once after each restore.
            wywolaj_skrypt(history, "r")
        End If
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Control.CheckForIllegalCrossThreadCalls = False
        Me.kontakt = Me.Name
        resetuj()
    End Sub

    Public kontakt As String
    Private Sub wyczysc_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        resetuj()
    End Sub

    Private Sub zamknij_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Wysyła wiadomość do rozmówcy (kontakt = jego numer) i dopisuje ją do rozmowy.
    ''' </summary>
    Private Sub send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles send.Click
        If message.Text.Trim() = "" Then Exit Sub
        If getURL("/v7/komunikator_wyslij.asp", "do=" & kontakt & "&tresc=" & Web.HttpUtility.UrlEncode(message.Text)) = "ok" Then
            dopisz(uzytkownik, message.Text)
            message.Text = ""
        Else
            MsgBox("Nie udało się wysłać wiadomości.", MsgBoxStyle.Critical, "Błąd")
        End If
    End Sub

    ''' <summary>
    ''' Dopisuje wypowiedź (kto, godzina, treść) na końcu rozmowy i przewija do niej.
    ''' </summary>
    Public Sub dopisz(ByVal kto As String, ByVal tresc As String)
        If Not history.Document Is Nothing Then
            history.Document.Write("<div id='p'><span id='u'>" & Web.HttpUtility.HtmlEncode(kto) & "</span><span id='d'>" & Now.ToString("HH:mm") & "</span><br>" & Replace(Web.HttpUtility.HtmlEncode(tresc), vbCrLf, "<br>") & "</div><script language='javascript'>r()</script>")
        End If
    End Sub

 End Class
