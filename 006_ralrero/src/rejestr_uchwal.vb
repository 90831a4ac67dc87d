''' <summary>
''' Shows registers of resolutions in a web view and sets itself as that page's scripting object, so
''' page script can call the form's public methods. On load, a zero numer_rejestru opens the
''' register list, and any other value opens that register's page with typ_rejestru. Both addresses
''' carry the app version, ukod, kadencja, uid and a random lnrnd from 0 to 999999 that changes with
''' each load. Script can open http or https links in the system browser, or show a context menu at
''' the cursor that keeps a document id in its Tag. It can also open rejestr_edytor when both ids
''' are nonzero. The menu item reads that Tag back, so rcmenu must run before the item is clicked,
''' and numer_rejestru and typ_rejestru must be set before the form loads.
''' </summary>
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class rejestr_uchwal

    Public typ_rejestru As Integer = 0
    Dim znumer As Integer = 0

    Property numer_rejestru() As Integer

        Get
            Return znumer
        End Get

        Set(ByVal value As Integer)
            znumer = value

        End Set
    End Property

    Private Sub rejestr_uchwal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        webrejestr.ObjectForScripting = Me

        If numer_rejestru = 0 Then
            otworz_url()
        Else

            Randomize()
            Dim lnrnd As Integer
            lnrnd = Int(1000000 * Rnd())


            Dim nwww As Object
            nwww = apiurl & "/v3/rejestr.asp?id=" & CStr(numer_rejestru) & "&typ=" & CStr(typ_rejestru) & "&v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & lnrnd


            webrejestr.Url = New System.Uri(nwww)
            webrejestr.Select()

        End If


    End Sub

    Public Sub otworz_uchwale(ByVal x As String)
        Dim adres As System.Uri = Nothing
        If System.Uri.TryCreate(x, System.UriKind.Absolute, adres) AndAlso (adres.Scheme = System.Uri.UriSchemeHttp OrElse adres.Scheme = System.Uri.UriSchemeHttps) Then
            System.Diagnostics.Process.Start(adres.AbsoluteUri)
        End If
    End Sub

    Public Sub rcmenu(ByVal zid As Integer)
        ContextMenuStrip1.Tag = zid
        Dim mpos_x As Integer = System.Windows.Forms.Cursor.Position.X
        Dim mpos_y As Integer = System.Windows.Forms.Cursor.Position.Y
        ContextMenuStrip1.Show(mpos_x, mpos_y)
    End Sub

    Public Sub rejestr_otworz_dokument(ByVal wid As Integer, ByVal rid As Integer)
        If wid <> 0 And rid <> 0 Then
            rejestr_edytor.dokument_numer = wid
            rejestr_edytor.ShowDialog()
        End If
    End Sub

    Public Sub otworz_url()
        'odświeża URL rejestru z losowym kodem
        Dim lnrnd As Integer
        Randomize()
        lnrnd = Int(1000000 * Rnd())


        Dim nwww As Object
        nwww = apiurl & "/rejestr_uchwal.asp?v=" & wersja_aplikacji & "&ukod=" & ukod & "&kid=" & kadencja & "&uid=" & uid & "&lnrnd=" & lnrnd

        webrejestr.Url = New System.Uri(nwww)
        webrejestr.Select()

    End Sub

    Private Sub aktmenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aktmenu.Click
        rejestr_edytor.dokument_numer = CInt(ContextMenuStrip1.Tag)
        rejestr_edytor.ShowDialog()
    End Sub
End Class
