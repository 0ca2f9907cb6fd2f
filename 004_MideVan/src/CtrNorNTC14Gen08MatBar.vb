' A Windows Forms control that edits one reinforcing-bar material record of type
' NorNTC14gen08.DatiBar through a class list, a constitutive-law list, a name box and numeric
' fields. Data moves both ways: CtrAggiorna copies the record into the controls, and each change
' handler writes the edited value back, raises ISDatoCambiato only when the stored value really
' differs, then calls CtrAggiorna so that derived values and read-only states are redrawn. The
' m_eventoff flag is raised around every programmatic refresh so that the handlers ignore the
' change events the refresh itself fires.
<ComponentModel.DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrNorNTC14gen08MatBar

#Region " Component Designer generated code "

    ''' <summary>
    ''' The flag is set before InitializeComponent so that events fired while the designer builds
    ''' the child controls, and during the first filling, are ignored.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Component Designer.
        m_eventoff = True
        InitializeComponent()

        ' A default record must exist before CtrImposta, because CtrImposta ends with CtrAggiorna,
        ' which reads m_bar.
        m_bar = New NorNTC14gen08.DatiBar
        CtrImposta()

        ' Only from here on are user edits written into the record.
        m_eventoff = False
    End Sub

#End Region

    ''' <summary>
    ''' Si verifica quando l'utente modifica qualcosa
    ''' </summary>
    ''' <param name="sender">Questo controllo</param>
    ''' <param name="e">Vuoto</param>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' While True, every change handler exits at once, so that loading values into the controls is
    ''' not mistaken for a user edit.
    ''' </summary>
    Private m_eventoff As Boolean
    Private m_bar As NorNTC14gen08.DatiBar

    ''' <summary>
    ''' Hidden from the property grid and from designer serialization. Assigning it swaps the record
    ''' and redraws every field without raising ISDatoCambiato.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BarDati() As NorNTC14gen08.DatiBar
        Get
            Return m_bar
        End Get
        Set(ByVal Value As NorNTC14gen08.DatiBar)
            m_bar = Value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    ''' <summary>
    ''' Redraws the controls after the record has been changed from outside, without raising
    ''' ISDatoCambiato.
    ''' </summary>
    Public Sub BarAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Fills the lists and sets the units and rounding of the numeric fields once, at construction.
    ''' </summary>
    Private Sub CtrImposta()
        Dim indici() As NorNTC14gen08.ClasseBar
        Dim Ind As Integer
        indici = [Enum].GetValues(GetType(NorNTC14gen08.ClasseBar))

        c_cla.BeginUpdate()
        c_cla.Items.Clear()
        For Ind = 0 To indici.Length - 1
            ' Items are added in Enum.GetValues order, and both CtrAggiorna and
            ' c_cla_SelectedIndexChanged map list positions back to enum values through that same
            ' order.
            c_cla.Items.Add(NorNTC14gen08.BarNome(indici(Ind)))
        Next
        c_cla.SelectedIndex = 0
        c_cla.EndUpdate()

        c_tlc.BeginUpdate()
        c_tlc.Items.Clear()
        ' The order of these two items must match the indexes 0 and 1 used in CtrAggiorna and in
        ' c_tlc_SelectedIndexChanged.
        c_tlc.Items.Add("Diagramma bilineare finito con incrudimento")
        c_tlc.Items.Add("Diagramma elastico-perfettamente plastico indefinito")
        c_tlc.EndUpdate()

        ' Stress-like fields use the pressure dimension with significant-figure rounding.
        c_fyk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_fyk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_fyk.NumOpzioni.OrdinePredefinito = -1

        c_ftk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_ftk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_ftk.NumOpzioni.OrdinePredefinito = -1

        ' Strain-like and ratio fields are dimensionless and shown with 4 decimals, and c_gs uses
        ' normal rounding.
        c_euk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_euk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_euk.NumOpzioni.Decimali = 4

        c_ftfyk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_ftfyk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_ftfyk.NumOpzioni.Decimali = 4

        c_gs.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_gs.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale

        c_fyd.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_fyd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_fyd.NumOpzioni.OrdinePredefinito = -1

        c_es.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        c_es.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_es.NumOpzioni.OrdinePredefinito = -1

        c_eyd.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_eyd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_eyd.NumOpzioni.Decimali = 4

        c_eud.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_eud.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_eud.NumOpzioni.Decimali = 4

        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Loads every value of m_bar into the controls and sets which fields may be edited. Callers
    ''' raise m_eventoff around it.
    ''' </summary>
    Private Sub CtrAggiorna()
        Dim sIndici() As NorNTC14gen08.ClasseBar
        Dim Ind As Integer

        sIndici = [Enum].GetValues(GetType(NorNTC14gen08.ClasseBar))
        ' If the class is not among the enum values, IndexOf returns -1, which leaves the list
        ' with no selection.
        Ind = Array.IndexOf(sIndici, m_bar.Classe)

        c_cla.SelectedIndex = Ind

        ' Any other law value leaves c_tlc on its previous selection.
        Select Case m_bar.TipoLeggeCostitutiva
            Case NorNTC14gen08.TipoLeggeCostitutivaBar.BilineareFinitoConIncrudimento
                c_tlc.SelectedIndex = 0
            Case NorNTC14gen08.TipoLeggeCostitutivaBar.ElasticoPerfettamentePlasticoIndefinito
                c_tlc.SelectedIndex = 1
        End Select

        c_nom.Text = m_bar.Nome

        c_fyk.NumValore = m_bar.Fyk
        ' Ftk, Fyd, Epsyd and Epsud are asked of the record on every refresh, so they follow
        ' whichever inputs were just edited.
        c_ftk.NumValore = m_bar.Ftk()
        c_euk.NumValore = m_bar.Epsuk
        c_ftfyk.NumValore = m_bar.FtFyk
        c_gs.NumValore = m_bar.Gammas
        c_fyd.NumValore = m_bar.Fyd()
        c_es.NumValore = m_bar.Es
        c_eyd.NumValore = m_bar.Epsyd()
        c_eud.NumValore = m_bar.Epsud()

        ' Name, fyk and euk can be edited only for the Personalizzato class. The derived fields
        ' are always read-only, and c_ftfyk, c_gs and c_es keep the read-only state set in the
        ' designer.
        c_nom.ReadOnly = (m_bar.Classe <> NorNTC14gen08.ClasseBar.Personalizzato)

        c_fyk.NumReadOnly = (m_bar.Classe <> NorNTC14gen08.ClasseBar.Personalizzato)
        c_ftk.NumReadOnly = True
        c_euk.NumReadOnly = (m_bar.Classe <> NorNTC14gen08.ClasseBar.Personalizzato)
        c_fyd.NumReadOnly = True
        c_eyd.NumReadOnly = True
        c_eud.NumReadOnly = True

    End Sub
    ''' <summary>
    ''' Calls each subscriber in turn with this control as sender. With no subscribers it does
    ''' nothing.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
    Private Sub c_cla_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cla.SelectedIndexChanged
        Dim i() As NorNTC14gen08.ClasseBar
        If m_eventoff Then Exit Sub
        i = [Enum].GetValues(GetType(NorNTC14gen08.ClasseBar))
        ' The selected position is read through the same enum order used when the list was filled.
        If m_bar.Classe <> i(c_cla.SelectedIndex) Then
            m_bar.Classe = i(c_cla.SelectedIndex)
            SegnalaDatoCambiato()
        End If
        ' The refresh runs even when nothing changed, so that choosing a preset class redraws its
        ' values and locks its fields.
        m_eventoff = True : CtrAggiorna() : m_eventoff = False
    End Sub

    Private Sub c_nom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_nom.TextChanged
        If m_eventoff Then Exit Sub
        ' The name is stored only for Personalizzato. For any other class the refresh below puts
        ' the record's own name back into the box.
        If m_bar.Classe = NorNTC14gen08.ClasseBar.Personalizzato AndAlso m_bar.Nome <> c_nom.Text Then
            m_bar.Nome = c_nom.Text
            SegnalaDatoCambiato()
        End If
        m_eventoff = True : CtrAggiorna() : m_eventoff = False
    End Sub

    Private Sub c_tlc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tlc.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        Select Case c_tlc.SelectedIndex
            Case 0
                If m_bar.TipoLeggeCostitutiva <> NorNTC14gen08.TipoLeggeCostitutivaBar.BilineareFinitoConIncrudimento Then
                    m_bar.TipoLeggeCostitutiva = NorNTC14gen08.TipoLeggeCostitutivaBar.BilineareFinitoConIncrudimento
                    SegnalaDatoCambiato()
                End If
            Case 1
                If m_bar.TipoLeggeCostitutiva <> NorNTC14gen08.TipoLeggeCostitutivaBar.ElasticoPerfettamentePlasticoIndefinito Then
                    m_bar.TipoLeggeCostitutiva = NorNTC14gen08.TipoLeggeCostitutivaBar.ElasticoPerfettamentePlasticoIndefinito
                    SegnalaDatoCambiato()
                End If
        End Select
        ' The refresh shows the derived values that follow from the chosen law.
        m_eventoff = True : CtrAggiorna() : m_eventoff = False
    End Sub

    ''' <summary>
    ''' Runs before the typed value is accepted. Setting ConsentiModifica to False refuses it.
    ''' </summary>
    Private Sub c_fyk_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_fyk.ISNumTextChanging

        If m_eventoff Then Exit Sub
        ' Zero or negative strengths are refused.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_fyk_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fyk.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_bar.Fyk <> c_fyk.NumValore Then
            m_bar.Fyk = c_fyk.NumValore
            SegnalaDatoCambiato()
        End If
        ' The refresh recomputes the derived values that depend on fyk.
        m_eventoff = True : CtrAggiorna() : m_eventoff = False
    End Sub

    Private Sub c_euk_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_euk.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_euk_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_euk.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' The class check mirrors the one on the name, and for other classes the field is already
        ' read-only.
        If m_bar.Classe = NorNTC14gen08.ClasseBar.Personalizzato AndAlso m_bar.Epsuk <> c_euk.NumValore Then
            m_bar.Epsuk = c_euk.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True : CtrAggiorna() : m_eventoff = False
    End Sub

    Private Sub c_ftfyk_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_ftfyk.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_ftfyk_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ftfyk.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' FtFyk, Gammas and Es are written for any class, with no check on Personalizzato.
        If m_bar.FtFyk <> c_ftfyk.NumValore Then
            m_bar.FtFyk = c_ftfyk.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True : CtrAggiorna() : m_eventoff = False
    End Sub

    Private Sub c_gs_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gs.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' The partial factor must be at least 1: 1.15 is accepted and 0.9 is refused.
        If e.ValoreNuovo < 1 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_gs_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_gs.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_bar.Gammas <> c_gs.NumValore Then
            m_bar.Gammas = c_gs.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True : CtrAggiorna() : m_eventoff = False
    End Sub

    Private Sub c_es_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_es.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_es_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_es.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' The refresh recomputes the derived values that depend on Es.
        If m_bar.Es <> c_es.NumValore Then
            m_bar.Es = c_es.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True : CtrAggiorna() : m_eventoff = False
    End Sub

End Class
