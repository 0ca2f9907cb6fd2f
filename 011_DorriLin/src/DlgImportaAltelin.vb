' Modal dialog for choosing one of four import sources and entering the identifiers each one
' needs. The caller sets the properties before showing it and reads them back once it closes with
' OK. No values are stored separately: each property reads or writes its control directly, so the
' text boxes are the only state.
Imports MideVan.ProGeo

Public Class DlgImportaAltelin
    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
    End Sub

    Friend Property Origine() As DatiIperFond.OrigineDati
        Get
            ' Checks run in a fixed order, so if more than one box were checked, the first one
            ' wins; with none checked the result is Nessuna.
            If c_imp0.Checked Then Return DatiIperFond.OrigineDati.NodoPrinera
            If c_imp1.Checked Then Return DatiIperFond.OrigineDati.TravataPrinera
            If c_imp2.Checked Then Return DatiIperFond.OrigineDati.MacroguscioPrinera
            If c_imp3.Checked Then Return DatiIperFond.OrigineDati.GusciPrinera
            Return DatiIperFond.OrigineDati.Nessuna
        End Get
        Set(ByVal value As DatiIperFond.OrigineDati)
            Select Case value
                Case DatiIperFond.OrigineDati.NodoPrinera
                    c_imp0.Checked = True
                Case DatiIperFond.OrigineDati.TravataPrinera
                    c_imp1.Checked = True
                Case DatiIperFond.OrigineDati.MacroguscioPrinera
                    c_imp2.Checked = True
                Case DatiIperFond.OrigineDati.GusciPrinera
                    c_imp3.Checked = True
                ' Any other value, Nessuna included, unchecks all four boxes, so the getter then
                ' reads back Nessuna.
                Case Else
                    c_imp0.Checked = False
                    c_imp1.Checked = False
                    c_imp2.Checked = False
                    c_imp3.Checked = False
            End Select
        End Set
    End Property

    Friend Property OriDWNodoNome() As Integer
        Get
            Dim id As Integer = -1
            ' On failure TryParse leaves id at 0, not -1, so the explicit -1 below is what callers
            ' see for empty or non-numeric text, e.g. "" or "abc" give -1.
            If Integer.TryParse(c_dwn_nnod.Text, id) Then Return id
            Return -1
        End Get
        Set(ByVal value As Integer)
            ' No range check here, so setting -1 shows "-1", which reads back as -1.
            c_dwn_nnod.Text = String.Format("{0}", value)
        End Set
    End Property

    Friend Property OriDWTravataId() As Integer
        Get
            Dim id As Integer = -1
            If Integer.TryParse(c_dwt_idtr.Text, id) Then Return id
            Return -1
        End Get
        Set(ByVal value As Integer)
            c_dwt_idtr.Text = String.Format("{0}", value)
        End Set
    End Property

    Friend Property OriDWMacroguscioId() As Integer
        Get
            Dim id As Integer = -1
            If Integer.TryParse(c_dwm_idmg.Text, id) Then Return id
            Return -1
        End Get
        Set(ByVal value As Integer)
            c_dwm_idmg.Text = String.Format("{0}", value)
        End Set
    End Property

    Friend Property OriDWGusciId() As Integer()
        Get
            ' The list text is parsed with "," and "-" as separators, the same two the setter
            ' passes when it builds the text.
            Return MideVan.Util.ParseListaInteri(c_dwm_idgu.Text, ",", "-")
        End Get
        Set(ByVal value As Integer())
            c_dwm_idgu.Text = MideVan.Util.StringaDaElencoInteriOrdinato(value, ",", "-", False)
        End Set
    End Property

    Private Sub c_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ok.Click
        ' The caller tests DialogResult after the dialog closes to decide whether to read the
        ' properties.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_annulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_annulla.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
