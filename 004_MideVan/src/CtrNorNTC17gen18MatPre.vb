' A Windows Forms user control that edits one NorNTC17gen18.DatiPre object through a class combo,
' a constitutive-law combo, a name box and numeric fields. The constructor builds a default
' DatiPre, and CtrImposta fills the combo lists and number formats before calling CtrAggiorna,
' which copies m_pre into every control. Each user edit is checked in an ISNumTextChanging
' handler, written back to m_pre in the matching changed handler, and reported through
' ISDatoCambiato only if the stored value really differs; then the whole form is refreshed.
' m_eventoff is set True around every refresh done by code, so the handlers ignore the control
' changes that the refresh itself causes.
Imports MideVan.NorNTC17gen18

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18MatPre

    ''' <summary>
    ''' Starts True so that control events fired during InitializeComponent and CtrImposta are
    ''' ignored; the constructor clears it as its last step.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' The object being edited; the PreDati setter replaces it with the caller's object, so later
    ''' edits are written straight into that object.
    ''' </summary>
    Private m_pre As NorNTC17gen18.DatiPre

    'Evento
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' InitializeComponent must run first because CtrImposta fills its controls, and m_pre must
    ''' exist before CtrImposta because CtrImposta ends by calling CtrAggiorna, which reads m_pre.
    ''' </summary>
    Public Sub New()

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_pre = New NorNTC17gen18.DatiPre
        'Imposto la parte grafica
        CtrImposta()

        'Ora posso far scatenare gli eventi
        m_eventoff = False
    End Sub


    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so the designer never writes
    ''' this object into the form code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public Property PreDati() As NorNTC17gen18.DatiPre
        Get
            Return m_pre
        End Get
        Set(value As NorNTC17gen18.DatiPre)
            ' The value must not be Nothing, since CtrAggiorna reads its members; the refresh runs
            ' with events off, so loading a new object raises no ISDatoCambiato.
            m_pre = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Lets the caller redraw the form after changing m_pre from outside, without raising
    ''' ISDatoCambiato.
    ''' </summary>
    Public Sub PreAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub CtrImposta()
        Dim arrVal() As NorNTC17gen18.ClassePre

        'Imposta la lista classi
        arrVal = CType(System.Enum.GetValues(GetType(NorNTC17gen18.ClassePre)), NorNTC17gen18.ClassePre())
        c_cla.BeginUpdate()
        c_cla.Items.Clear()
        For i As Int32 = 0 To arrVal.Length - 1
            c_cla.Items.Add(NorNTC17gen18.PreNome(arrVal(i)))
        Next
        c_cla.SelectedIndex = 0
        c_cla.EndUpdate()

        'imposto la tipologia legge costitutiva
        c_tlc.BeginUpdate()
        c_tlc.Items.Clear()
        ' The order of these two items must match the index mapping in CtrAggiorna and
        ' c_tlc_SelectedIndexChanged: 0 is bilinear with hardening, 1 is elastic-perfectly
        ' plastic.
        c_tlc.Items.Add("Diagramma bilineare finito con incrudimento")
        c_tlc.Items.Add("Diagramma elastico-perfettamente plastico indefinito")
        c_tlc.EndUpdate()

        ' fyk, ftk, fyd and es are given the pressure dimension with rounding by the unit's
        ' default.
        c_fyk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, 0, 1)
        c_fyk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyk.NumOpzioni.OrdinePredefinito = -1

        c_ftk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, 0, 1)
        c_ftk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftk.NumOpzioni.OrdinePredefinito = -1

        ' euk, eyd and eud are dimensionless and shown with 4 decimals.
        c_euk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, 0, 1)
        c_euk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_euk.NumOpzioni.Decimali = 4

        ' gs is dimensionless and shown without rounding.
        c_gs.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, 0, 1)
        c_gs.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        c_fyd.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, 0, 1)
        c_fyd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyd.NumOpzioni.OrdinePredefinito = -1

        c_es.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, 0, 1)
        c_es.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_es.NumOpzioni.OrdinePredefinito = -1

        c_eyd.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, 0, 1)
        c_eyd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_eyd.NumOpzioni.Decimali = 4

        c_eud.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, 0, 1)
        c_eud.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_eud.NumOpzioni.Decimali = 4

        'Aggiorno il contenuto
        CtrAggiorna()
    End Sub

    Private Sub CtrAggiorna()
        Dim arrVal() As NorNTC17gen18.ClassePre, i As Int32

        arrVal = CType(System.Enum.GetValues(GetType(NorNTC17gen18.ClassePre)), NorNTC17gen18.ClassePre())
        ' If Classe is not among the enum values IndexOf gives -1, which leaves the combo with no
        ' selection.
        i = Array.IndexOf(arrVal, m_pre.Classe)
        c_cla.SelectedIndex = i

        ' A law type not listed here leaves the combo's previous selection unchanged.
        Select Case m_pre.TipoLeggeCostitutiva
            Case NorNTC17gen18.TipoLeggeCostitutivaPre.BilineareFinitoConIncrudimento
                c_tlc.SelectedIndex = 0
            Case NorNTC17gen18.TipoLeggeCostitutivaPre.ElasticoPerfettamentePlasticoIndefinito
                c_tlc.SelectedIndex = 1
        End Select

        c_nom.Text = m_pre.Nome
        c_fyk.NumValore = m_pre.Fpyk
        c_ftk.NumValore = m_pre.Fptk
        c_euk.NumValore = m_pre.Epsuk
        c_gs.NumValore = m_pre.Gammas
        ' Fpyd, Epsyd and Epsud are read through method calls rather than edited here, so each
        ' edit handler refreshes the form to show their current results.
        c_fyd.NumValore = m_pre.Fpyd()
        c_es.NumValore = m_pre.Es
        c_eyd.NumValore = m_pre.Epsyd()
        c_eud.NumValore = m_pre.Epsud()


        ' Only the Personalizzato class lets the user edit the name, fyk, ftk and euk; this method
        ' never changes the read-only state of c_gs and c_es.
        c_nom.ReadOnly = (m_pre.Classe <> NorNTC17gen18.ClassePre.Personalizzato)
        c_fyk.NumReadOnly = (m_pre.Classe <> NorNTC17gen18.ClassePre.Personalizzato)

        ' Exactly one of the four labels next to fyk is shown: lab1 for Fili, lab2 for Barre, lab3
        ' for Trecce and Trefoli, and lab0 for any other class, Personalizzato included.
        Select Case m_pre.Classe
            Case NorNTC17gen18.ClassePre.Fili
                c_fyk_lab0.Visible = False
                c_fyk_lab1.Visible = True
                c_fyk_lab2.Visible = False
                c_fyk_lab3.Visible = False
            Case NorNTC17gen18.ClassePre.Barre
                c_fyk_lab0.Visible = False
                c_fyk_lab1.Visible = False
                c_fyk_lab2.Visible = True
                c_fyk_lab3.Visible = False
            Case NorNTC17gen18.ClassePre.Trecce, NorNTC17gen18.ClassePre.Trefoli
                c_fyk_lab0.Visible = False
                c_fyk_lab1.Visible = False
                c_fyk_lab2.Visible = False
                c_fyk_lab3.Visible = True
            Case Else
                c_fyk_lab0.Visible = True
                c_fyk_lab1.Visible = False
                c_fyk_lab2.Visible = False
                c_fyk_lab3.Visible = False
        End Select

        c_ftk.NumReadOnly = (m_pre.Classe <> NorNTC17gen18.ClassePre.Personalizzato)
        c_euk.NumReadOnly = (m_pre.Classe <> NorNTC17gen18.ClassePre.Personalizzato)

        ' fyd, eyd and eud are always read-only.
        c_fyd.NumReadOnly = True
        c_eyd.NumReadOnly = True
        c_eud.NumReadOnly = True

    End Sub

    ''' <summary>
    ''' ISDatoCambiatoEvent is the backing delegate that Visual Basic creates for the event; each
    ''' handler is called in turn with Me and EventArgs.Empty, and an exception in one handler stops
    ''' the rest.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        Dim i As Int32

        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        For i = 0 To ISDatoCambiatoEvent.GetInvocationList.Length - 1
            Dim invoker As ISDatoCambiatoEventHandler
            invoker = CType(ISDatoCambiatoEvent.GetInvocationList(i), ISDatoCambiatoEventHandler)
            invoker(Me, EventArgs.Empty)
        Next i
    End Sub

    Private Sub c_cla_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_cla.SelectedIndexChanged
        Dim arrVal() As NorNTC17gen18.ClassePre
        Dim nuovoVal As NorNTC17gen18.ClassePre


        ' Skips changes made by code while m_eventoff is set.
        If m_eventoff Then Exit Sub

        arrVal = CType(System.Enum.GetValues(GetType(NorNTC17gen18.ClassePre)), NorNTC17gen18.ClassePre())
        nuovoVal = arrVal(c_cla.SelectedIndex)
        ' The event is raised only on a real change, but the refresh always runs; for example,
        ' switching from Personalizzato to Barre makes name, fyk, ftk and euk read-only and shows
        ' c_fyk_lab2.
        If m_pre.Classe <> nuovoVal Then
            m_pre.Classe = nuovoVal
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub


    Private Sub c_nom_TextChanged(sender As Object, e As EventArgs) Handles c_nom.TextChanged
        If m_eventoff Then Exit Sub


        ' A new name is stored only for Personalizzato; for other classes the refresh below puts
        ' m_pre.Nome back into the box.
        If m_pre.Classe = NorNTC17gen18.ClassePre.Personalizzato Then
            If m_pre.Nome <> c_nom.Text Then
                m_pre.Nome = c_nom.Text
                SegnalaDatoCambiato()
            End If
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

    End Sub

    Private Sub c_tlc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_tlc.SelectedIndexChanged
        Dim nuovoVal As NorNTC17gen18.TipoLeggeCostitutivaPre

        If m_eventoff Then Exit Sub

        ' Starts from the current value, so an index other than 0 or 1 leaves the law unchanged.
        nuovoVal = m_pre.TipoLeggeCostitutiva
        Select Case c_tlc.SelectedIndex
            Case 0
                nuovoVal = NorNTC17gen18.TipoLeggeCostitutivaPre.BilineareFinitoConIncrudimento
            Case 1
                nuovoVal = NorNTC17gen18.TipoLeggeCostitutivaPre.ElasticoPerfettamentePlasticoIndefinito
        End Select
        If m_pre.TipoLeggeCostitutiva <> nuovoVal Then
            m_pre.TipoLeggeCostitutiva = nuovoVal
            SegnalaDatoCambiato()
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    '***** fyk
    Private Sub c_fyk_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_fyk.ISNumTextChanging
        If m_eventoff Then Exit Sub

        ' Rejects the edit when the new value is zero or below.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_fyk_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_fyk.ISNumTextChanged

        If m_eventoff Then Exit Sub

        ' Stores the value and raises the event only when it differs; the refresh then updates the
        ' fields shown from method calls.
        If m_pre.Fpyk <> c_fyk.NumValore Then
            m_pre.Fpyk = c_fyk.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub


    '*** ftk
    Private Sub c_ftk_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_ftk.ISNumTextChanging
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_ftk_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_ftk.ISNumTextChanged

        If m_eventoff Then Exit Sub

        If m_pre.Fptk <> c_ftk.NumValore Then
            m_pre.Fptk = c_ftk.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub


    '*** Euk
    Private Sub c_euk_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_euk.ISNumTextChanging
        If m_eventoff Then Exit Sub

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_euk_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_euk.ISNumTextChanged


        If m_eventoff Then Exit Sub

        ' Like the name, euk is stored only for Personalizzato, while the fyk and ftk handlers
        ' have no such class check.
        If m_pre.Classe = NorNTC17gen18.ClassePre.Personalizzato Then
            If m_pre.Epsuk <> c_euk.NumValore Then
                m_pre.Epsuk = c_euk.NumValore
                SegnalaDatoCambiato()
            End If
        End If

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub


    '*** gs
    Private Sub c_gs_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gs.ISNumTextChanging
        If m_eventoff Then Exit Sub

        ' gs must be at least 1; for example 1.15 is accepted and 0.9 is rejected.
        If e.ValoreNuovo < 1 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_gs_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_gs.ISNumTextChanged

        If m_eventoff Then Exit Sub

        If m_pre.Gammas <> c_gs.NumValore Then
            m_pre.Gammas = c_gs.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub


    '*** Es
    Private Sub c_es_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_es.ISNumTextChanging
        If m_eventoff Then Exit Sub

        ' Es must be greater than zero.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_es_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_es.ISNumTextChanged

        If m_eventoff Then Exit Sub

        ' Same pattern as the other numeric fields: store and report only on change, then refresh
        ' with events off.
        If m_pre.Es <> c_es.NumValore Then
            m_pre.Es = c_es.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub


End Class
