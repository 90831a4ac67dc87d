''' <summary>
''' Holds a recipient's address, name, id, subject and body; Name joins first and last name with a
''' space, ToString returns it, and assigning Name has no effect.
''' </summary>
Public Class mail

    Public email As String
    Public imie As String
    Public nazwisko As String
    Public lid As String
    Public temat As String
    Public tresc As String

    Public Property Name() As String
        Get
            Return imie & " " & nazwisko
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
