''' <summary>
''' Form that passes a CtrMiniCad, settings and a name to c_sta through CadCollega and puts that
''' name in its title. CadAggiorna and CadScollega forward to c_sta, and CadImpostazioni reads
''' c_sta's settings back.
''' </summary>
Public Class FrmMiniCadStampa
    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    Public ReadOnly Property CadImpostazioni() As AppStampa.Impostazioni
        Get
            Return c_sta.CadImpostazioni()
        End Get
    End Property
    Public Sub CadCollega(ByVal cad As CtrMiniCad, ByVal imp As AppStampa.Impostazioni, ByVal nomst As String)
        Me.Text = "Anteprima di stampa - " & nomst
        c_sta.CadCollega(cad, imp, nomst)
    End Sub
    Public Sub CadScollega()
        c_sta.CadScollega()
    End Sub
    Public Sub CadAggiorna()
        c_sta.CadAggiorna()
    End Sub

End Class
