''' <summary>
''' The program's information dialog: EstCtrInfo (program, version, licence, key and
''' error-reporting data) with a Chiudi button.
''' </summary>
Public Class EstFrmInfo
    Inherits Form

    ''' <summary>
    ''' The info control holds every value shown; each Info property of this form reads and writes
    ''' it directly, keeping no copy of its own, so a value set here is whatever the control then
    ''' holds.
    ''' </summary>
    Private ReadOnly c_ctr As New EstCtrInfo()
    ''' <summary>
    ''' The one button closes the dialog: its DialogResult of OK ends a modal ShowDialog, and being
    ''' both AcceptButton and CancelButton it also answers Enter and Esc.
    ''' </summary>
    Private ReadOnly c_chiudi As New Button()

    Public Sub New()
        Text = "Informazioni"
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        c_chiudi.Text = "Chiudi"
        c_chiudi.DialogResult = DialogResult.OK
        c_chiudi.Dock = DockStyle.Bottom
        c_ctr.Dock = DockStyle.Fill
        ' The window is sized from the control's own size at construction, with room for the
        ' button below it: a 400 by 300 control with a 23-pixel-high button gives a 400 by 323
        ' client area.
        ClientSize = New Size(c_ctr.Width, c_ctr.Height + c_chiudi.Height)
        ' The Fill control is added before the Bottom button because WinForms docks the
        ' later-added control first; the button takes its strip along the bottom and the info
        ' control fills the rest.
        Controls.Add(c_ctr)
        Controls.Add(c_chiudi)
        AcceptButton = c_chiudi
        CancelButton = c_chiudi
    End Sub

    Public Property InfoDescrizione() As String
        Get
            Return c_ctr.InfoDescrizione
        End Get
        Set(ByVal value As String)
            c_ctr.InfoDescrizione = value
        End Set
    End Property

    Public Property InfoTitolo() As String
        Get
            Return c_ctr.InfoTitolo
        End Get
        Set(ByVal value As String)
            ' Besides the control's title, the window caption follows the same text, replacing the
            ' fixed "Informazioni".
            c_ctr.InfoTitolo = value
            Text = value
        End Set
    End Property

    Public Property InfoVersione() As String
        Get
            Return c_ctr.InfoVersione
        End Get
        Set(ByVal value As String)
            c_ctr.InfoVersione = value
        End Set
    End Property

    ''' <summary>
    ''' The array of module indices is handed to the control as it stands; what it shows from it is
    ''' decided there.
    ''' </summary>
    Public Property InfoModulo() As MideVan03.Chiave.IndiceModulo()
        Get
            Return c_ctr.InfoModulo
        End Get
        Set(ByVal value As MideVan03.Chiave.IndiceModulo())
            c_ctr.InfoModulo = value
        End Set
    End Property

    Public Property InfoRigaComando() As String
        Get
            Return c_ctr.InfoRigaComando
        End Get
        Set(ByVal value As String)
            c_ctr.InfoRigaComando = value
        End Set
    End Property

    Public Property InfoCodice() As String
        Get
            Return c_ctr.InfoCodice
        End Get
        Set(ByVal value As String)
            c_ctr.InfoCodice = value
        End Set
    End Property

    Public Property InfoProtezione() As Est.LivelloProtezione
        Get
            Return c_ctr.InfoProtezione
        End Get
        Set(ByVal value As Est.LivelloProtezione)
            c_ctr.InfoProtezione = value
        End Set
    End Property

    ''' <summary>
    ''' Key data are passed through unchanged, like the error-reporting flags and e-mail fields
    ''' below, which only mirror the control's settings.
    ''' </summary>
    Public Property InfoChiave() As MideVan03.DatiChiave
        Get
            Return c_ctr.InfoChiave
        End Get
        Set(ByVal value As MideVan03.DatiChiave)
            c_ctr.InfoChiave = value
        End Set
    End Property

    Public Property InfoErrSalvaFile() As Boolean
        Get
            Return c_ctr.InfoErrSalvaFile
        End Get
        Set(ByVal value As Boolean)
            c_ctr.InfoErrSalvaFile = value
        End Set
    End Property

    Public Property InfoErrRegistraEventLog() As Boolean
        Get
            Return c_ctr.InfoErrRegistraEventLog
        End Get
        Set(ByVal value As Boolean)
            c_ctr.InfoErrRegistraEventLog = value
        End Set
    End Property

    Public Property InfoErrInviaEMail() As Boolean
        Get
            Return c_ctr.InfoErrInviaEMail
        End Get
        Set(ByVal value As Boolean)
            c_ctr.InfoErrInviaEMail = value
        End Set
    End Property

    Public Property InfoErrEMailMittente() As String
        Get
            Return c_ctr.InfoErrEMailMittente
        End Get
        Set(ByVal value As String)
            c_ctr.InfoErrEMailMittente = value
        End Set
    End Property

    Public Property InfoErrEMailServer() As String
        Get
            Return c_ctr.InfoErrEMailServer
        End Get
        Set(ByVal value As String)
            c_ctr.InfoErrEMailServer = value
        End Set
    End Property

End Class
