' Hosts a web page inside a window and lets that page's script call back into the window's public
' methods, such as podglad and edycja, which open the interpelacja and edycja forms for a given id
' and code. On load the form exposes itself to script, then builds the page address from shared
' values and navigates to it. Dragging Label6 or Panel3 moves the window, through one shared drag
' flag and cursor offset. kontakt2 is a plain holder of contact fields whose display text is the
' first and last name.
Imports System.Net
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class interpelacje
    ''' <summary>
    ''' Set on mouse down and cleared on mouse up by both handler pairs, so moves are only applied
    ''' between a press and a release.
    ''' </summary>
    Private drag As Boolean
    ''' <summary>
    ''' Cursor offset from the form's top-left corner, kept so the form follows the cursor without
    ''' jumping. For example, with the cursor at X 500 and Left 300, mousex is 200, and moving the
    ''' cursor to 520 sets Left to 320.
    ''' </summary>
    Private mousex, mousey As Integer
    Public plik As String = ""
    Private wysylanie As Boolean = False
    Dim wc As WebClient
    Private anulacja As Boolean = False

    Public Sub New()
        ' To wywołanie jest wymagane dla projektanta.
        InitializeComponent()

        ' Dodaj dowolny kod inicjujący po wywołaniu metody InitializeComponent().
    End Sub
    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseDown
        drag = True
        mousex = System.Windows.Forms.Cursor.Position.X - Me.Left
        mousey = System.Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        If drag Then
            Me.Top = System.Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = System.Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseUp
        drag = False
    End Sub
    Private Sub Form12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown
        drag = True
        mousex = System.Windows.Forms.Cursor.Position.X - Me.Left
        mousey = System.Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    Private Sub Form12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseMove
        If drag Then
            Me.Top = System.Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = System.Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub Form12_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseUp
        drag = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens a new interpelacja window titled with nazwa and "#id". This can be reached from page
    ''' script because the form is the browser's scripting object.
    ''' </summary>
    Public Sub podglad(ByVal id As Integer, ByVal kod As String, ByVal nazwa As String)
        Dim pg As New interpelacja
        pg.iid = id
        pg.Label6.Text = nazwa & " #" & id
        pg.kod = kod
        pg.Show()
    End Sub
    ''' <summary>
    ''' Like podglad, but opens the edycja form, and nazwa is not used.
    ''' </summary>
    Public Sub edycja(ByVal id As Integer, ByVal kod As String, ByVal nazwa As String)
        Dim pg As New edycja
        pg.iid = id
        pg.kod = kod
        pg.Show()
    End Sub
    Public Sub otworz_adres()
        Randomize()
        ' A random number from 0 to 999999 is added to the query, so the URL differs between
        ' loads.
        Dim lnrnd As Integer = Int(1000000 * Rnd())
        lnrnd = CInt(CStr(lnrnd))
        WebBrowser1.Visible = True

        Dim adres As Object = apiurl & "/v5/interpelacje.asp?v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & lnrnd

        WebBrowser1.Url = New System.Uri(adres)
        WebBrowser1.Select()
        Form1.sms_timer_tick()
    End Sub

    Private Sub interpelacje_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This must be set before otworz_adres navigates, so script on the loaded page can reach
        ' this form's public members. This relies on the class being ComVisible.
        WebBrowser1.ObjectForScripting = Me
        otworz_adres()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim pg As New edycja
        ' Id 0 with kod "newint" opens the editor for a new entry rather than an existing one.
        pg.iid = 0
        pg.kod = "newint"
        pg.Show()
    End Sub


End Class
Public Class kontakt2
    Public kid As Integer
    Public knazwa As String
    Public kimie As String
    Public knazwisko As String
    Public ktelefon As String
    Public kfax As String
    Public kemail As String
    Public kulica As String
    Public kkod As String
    Public kmiasto As String
    Public ktytul As String

    ''' <summary>
    ''' Joins kimie and knazwisko with a space, so two empty names give a single space. The setter
    ''' discards its value, and ToString returns this text.
    ''' </summary>
    Property Name As String
        Get
            Return kimie & " " & knazwisko
        End Get
        Set(value As String)
            ' nie ustawiaj tego!
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
