''' <summary>
''' Lets the user choose which sections a report includes by copying a set of shared rel_ Boolean
''' flags onto check boxes and back again. On load, the flags are copied into the controls. On
''' confirmation, every flag is cleared, set again from the controls, and the form ends with
''' DialogResult OK. The two shortcut buttons change only the controls, so the flags stay untouched
''' until confirmation. The sestMax choice is held by a pair of radio buttons rather than a check
''' box.
''' </summary>
Public Class OPZ_Rel_ridotta
    Private Sub btn_datiGen_confEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_datiGen_confEsci.Click


        ' Clearing every flag first lets an unticked box turn its flag off; without this step, a
        ' flag set True in an earlier session would stay True.
        rel_copertina = False
        rel_normativa = False
        rel_unita = False
        rel_materiale = False
        rel_simbologia = False
        rel_geometria = False
        rel_geometria_dis = False
        rel_armatura = False
        rel_ver_lunghezzamensola = False
        rel_ver_sestetti = False
        rel_ver_sestetti_dis = False
        rel_ver_riassunto = False
        rel_ver_sestMax = False

        If cb_copertina.Checked = True Then rel_copertina = True
        If cb_norm.Checked = True Then rel_normativa = True
        If cb_unita.Checked = True Then rel_unita = True
        If cb_materiali.Checked = True Then rel_materiale = True
        If cb_simbologia.Checked = True Then rel_simbologia = True
        If cb_gemdati.Checked = True Then rel_geometria = True
        If cb_gemdati_dis.Checked = True Then rel_geometria_dis = True
        If cb_arm.Checked = True Then rel_armatura = True
        If cb_ver_lungmensola.Checked = True Then rel_ver_lunghezzamensola = True
        If cb_ver_sestetti.Checked = True Then rel_ver_sestetti = True
        If cb_ver_sestetti_dis.Checked = True Then rel_ver_sestetti_dis = True
        If cb_ver_riassunto.Checked = True Then rel_ver_riassunto = True
        If rb_sest_max.Checked = True Then rel_ver_sestMax = True

        ' On a form shown with ShowDialog, setting DialogResult closes it, and the caller can test
        ' for OK to know the flags were rewritten.
        DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' This only ever ticks boxes and never unticks them, so a False flag leaves its box in
    ''' whatever state the designer gave it.
    ''' </summary>
    Sub AssegnaValori()

        If rel_copertina = True Then cb_copertina.Checked = True
        If rel_normativa = True Then cb_norm.Checked = True
        If rel_unita = True Then cb_unita.Checked = True
        If rel_materiale = True Then cb_materiali.Checked = True
        If rel_simbologia = True Then cb_simbologia.Checked = True
        If rel_geometria = True Then cb_gemdati.Checked = True
        If rel_geometria_dis = True Then cb_gemdati_dis.Checked = True
        If rel_armatura = True Then cb_arm.Checked = True
        If rel_ver_lunghezzamensola = True Then cb_ver_lungmensola.Checked = True
        If rel_ver_sestetti = True Then cb_ver_sestetti.Checked = True
        If rel_ver_sestetti_dis = True Then cb_ver_sestetti_dis.Checked = True
        If rel_ver_riassunto = True Then cb_ver_riassunto.Checked = True
        ' Exactly one radio button ends up selected: rb_sest_max when the flag is True,
        ' rb_tutti_sestetti otherwise.
        If rel_ver_sestMax = True Then rb_sest_max.Checked = True Else rb_tutti_sestetti.Checked = True

    End Sub

    Private Sub OPZ_Rel_ridotta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AssegnaValori()
    End Sub

    ''' <summary>
    ''' The font scaling runs after InitializeComponent because the controls must exist before they
    ''' can be rescaled.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        MideVan.WGui.ScalaFontDpi(Me, 96)

    End Sub

    ''' <summary>
    ''' This ticks every box and selects rb_sest_max; the flags change only when the confirm button
    ''' is pressed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        cb_copertina.Checked = True
        cb_norm.Checked = True
        cb_unita.Checked = True
        cb_materiali.Checked = True
        cb_simbologia.Checked = True
        cb_gemdati.Checked = True
        cb_gemdati_dis.Checked = True
        cb_arm.Checked = True
        cb_ver_lungmensola.Checked = True
        cb_ver_sestetti.Checked = True
        cb_ver_sestetti_dis.Checked = True
        cb_ver_riassunto.Checked = True
        rb_sest_max.Checked = True
    End Sub

    ''' <summary>
    ''' This applies a fixed shorter selection: cb_copertina, cb_simbologia, cb_gemdati_dis, cb_arm,
    ''' cb_ver_sestetti and cb_ver_sestetti_dis are off, the other boxes are on, and rb_sest_max is
    ''' chosen.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        cb_copertina.Checked = False
        cb_norm.Checked = True
        cb_unita.Checked = True
        cb_materiali.Checked = True
        cb_simbologia.Checked = False
        cb_gemdati.Checked = True
        cb_gemdati_dis.Checked = False
        cb_arm.Checked = False
        cb_ver_lungmensola.Checked = True
        cb_ver_sestetti.Checked = False
        cb_ver_sestetti_dis.Checked = False
        cb_ver_riassunto.Checked = True
        rb_sest_max.Checked = True
    End Sub
End Class
