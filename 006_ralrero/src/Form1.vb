' Declares the main form's shared state. It holds public fields that other code reads and sets,
' private menu-context fields, and designer-managed controls, among them a timer and two
' background workers. Fields start at their language defaults, so flags are False, numbers are 0
' and references are Nothing until code assigns them.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Threading
Imports System.Security.Permissions
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Drawing.Printing

<System.Runtime.InteropServices.ComVisible(True), Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public cmenu_kod As String
    Public bw_url As String
    Public bw_url_param As String
    ''' <summary>
    ''' Requests made by geturlasync while the worker was busy, as {url, param}, in call order.
    ''' </summary>
    Public bw_url_kolejka As New Queue(Of String())

    Dim watek1 As System.Threading.Thread
    Public zamykanie_bez_potwierdzenia As Boolean
    Public cm_nazwa_zalacznika As String
    ''' <summary>
    ''' Holds DateTime.MinValue until it is first assigned.
    ''' </summary>
    Public czas_ostatniej_aktualizacji As DateTime
    Public cm_zid As Integer
    Public cm_pid As Integer
    Public cm_typ As Integer
    Public sesje_menu As ToolStripMenuItem
    Public zalogowany As Boolean
    Public jest_ochota As Boolean

#Region "MenuMinutyPrzerwy"
    ''' <summary>
    ''' Private, so only this class's own code, in any partial part, can read or change these three
    ''' fields.
    ''' </summary>
    Private zm_cmenu_punkt_id As Integer
    Private zm_cmenu_punkt_numer As String
    Private zm_cmenu_punkt_idek As Integer
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these fields through Handles clauses, and assigning a new
    ''' instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents ZgłośSięDoDyskusjiZrezygnujToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is a Windows Forms timer, so its Tick handlers run on the UI thread and may touch
    ''' controls directly.
    ''' </summary>
    Friend WithEvents interpelacje_timer As System.Windows.Forms.Timer
    Friend WithEvents NagrywaniePosiedzeniaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OdtwórzNagranieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmitujNaŻywoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InteraktywnaObsługaPosiedzeniaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorkerSMS As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' DoWork runs off the UI thread, so code there must not touch controls.
    ''' </summary>
    Friend WithEvents BackgroundWorker_url As System.ComponentModel.BackgroundWorker
    Friend WithEvents PokażWPrzeglądarceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NagraniaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RepozytoriumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BazaDokumentow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents wlaczdzwiek As System.Windows.Forms.ToolStripMenuItem

End Class
