''' <summary>
''' Controllo grafico per la definizione delle proprieta' di una barra
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrNorNTC17gen18MatBar
    ''' <summary>
    ''' Edits the properties of a NorNTC17gen18.DatiBar through combo boxes and numeric fields. User
    ''' changes are written into the held object, ISDatoCambiato is raised only when a stored value
    ''' actually differs, and then all controls are redrawn from the object by CtrAggiorna.
    ''' m_eventoff is the shared guard that makes every control handler return at once while the
    ''' code itself is writing to the controls. It starts True so that construction and CtrImposta
    ''' fire nothing, and each programmatic redraw wraps CtrAggiorna between True and False.
    ''' CtrImposta must run before CtrAggiorna, since it fills the lists whose indices CtrAggiorna
    ''' selects.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' Object being edited and the only source CtrAggiorna reads from; it starts as a new DatiBar
    ''' and BarDati replaces it.
    ''' </summary>
    Private m_bar As NorNTC17gen18.DatiBar


#Region "Inizializzazione"
    ''' <summary>
    ''' Inizializzazione
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Inizializzazione dati
        m_bar = New NorNTC17gen18.DatiBar()

        ' Imposta grafica
        CtrImposta()

        ' Handlers stay silent until here, so the selections made during CtrImposta do not raise
        ' ISDatoCambiato.
        m_eventoff = False
    End Sub
#End Region

#Region "Proprieta'"
    ''' <summary>
    ''' Imposta o restituisce la barra da gestire
    ''' </summary>
    ''' <value>Barra</value>
    ''' <returns>Barra</returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BarDati As NorNTC17gen18.DatiBar
        Get
            Return m_bar
        End Get
        Set(value As NorNTC17gen18.DatiBar)
            ' The value must not be Nothing, because CtrAggiorna reads its members straight away;
            ' assigning a new object redraws the controls but does not raise ISDatoCambiato.
            m_bar = value
            ' Aggiorna grafica
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
#End Region

#Region "Funzioni"
    ''' <summary>
    ''' Aggiorna grafica
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BarAggiorna()
        ' Lets the owner redraw after the object was changed from outside; the guard keeps the
        ' redraw from writing back into m_bar or raising ISDatoCambiato.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
#End Region

#Region "Gestione"
    ''' <summary>
    ''' Imposta grafica
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrImposta()
        Dim Arr() As NorNTC17gen18.ClasseBar
        Dim ind As Integer


        ' Enum.GetValues returns the members ordered by value, and the same call in CtrAggiorna
        ' and c_cla_SelectedIndexChanged gives the same order, so list index i always stands for
        ' Arr(i).
        Arr = [Enum].GetValues(GetType(NorNTC17gen18.ClasseBar))

        c_cla.BeginUpdate()
        c_cla.Items.Clear()
        For ind = 0 To Arr.Length - 1
            c_cla.Items.Add(NorNTC17gen18.BarNome(Arr(ind)))
        Next
        ' Runs while m_eventoff is still True, so the class handler ignores it; CtrAggiorna then
        ' replaces this selection with the object's own class.
        c_cla.SelectedIndex = 0
        c_cla.EndUpdate()

        c_tlc.BeginUpdate()
        c_tlc.Items.Clear()
        ' Item order is fixed: indices 0 and 1 must stay in step with the Select Case blocks in
        ' CtrAggiorna and c_tlc_SelectedIndexChanged.
        c_tlc.Items.Add("Diagramma bilineare finito con incrudimento")
        c_tlc.Items.Add("Diagramma elastico-perfettamente plastico indefinito")
        c_tlc.EndUpdate()

        ' c_fyk, c_ftk, c_fyd and c_es carry a pressure dimension with the unit's default
        ' rounding; c_euk, c_ftfyk, c_eyd and c_eud are dimensionless with four decimals, and c_gs
        ' is dimensionless with normal rounding.
        c_fyk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Nessuno, 1)
        c_fyk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyk.NumOpzioni.OrdinePredefinito = -1
        c_ftk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Nessuno, 1)
        c_ftk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_ftk.NumOpzioni.OrdinePredefinito = -1
        c_euk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Nessuno, 1)
        c_euk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_euk.NumOpzioni.Decimali = 4
        c_ftfyk.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Nessuno, 1)
        c_ftfyk.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_ftfyk.NumOpzioni.Decimali = 4
        c_gs.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Nessuno, 1)
        c_gs.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Normale
        c_fyd.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Nessuno, 1)
        c_fyd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_fyd.NumOpzioni.OrdinePredefinito = -1
        c_es.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Nessuno, 1)
        c_es.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito
        c_es.NumOpzioni.OrdinePredefinito = -1
        c_eyd.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Nessuno, 1)
        c_eyd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_eyd.NumOpzioni.Decimali = 4
        c_eud.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Nessuno, 1)
        c_eud.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_eud.NumOpzioni.Decimali = 4

        ' Imposta grafica
        CtrAggiorna()
    End Sub


    ''' <summary>
    ''' Aggiorna grafica
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiorna()
        Dim i As Integer
        Dim Arr() As NorNTC17gen18.ClasseBar
        Arr = [Enum].GetValues(GetType(NorNTC17gen18.ClasseBar))
        ' Array.IndexOf gives the list position of the stored class; a value not found in the
        ' array would give -1, which clears the selection.
        i = Array.IndexOf(Arr, m_bar.Classe)

        c_cla.SelectedIndex = i

        ' A law type other than the two listed leaves the current c_tlc selection unchanged.
        Select Case m_bar.TipoLeggeCostitutiva
            Case NorNTC17gen18.TipoLeggeCostitutivaBar.BilineareFinitoConIncrudimento
                c_tlc.SelectedIndex = 0
            Case NorNTC17gen18.TipoLeggeCostitutivaBar.ElasticoPerfettamentePlasticoIndefinito
                c_tlc.SelectedIndex = 1
        End Select
        c_nom.Text = m_bar.Nome

        c_fyk.NumValore = m_bar.Fyk
        ' Ftk, Fyd, Epsyd and Epsud are read through calls on m_bar, so each redraw shows them as
        ' the object currently computes them; they are never written back from here.
        c_ftk.NumValore = m_bar.Ftk()
        c_euk.NumValore = m_bar.Epsuk
        c_ftfyk.NumValore = m_bar.FtFyk
        c_gs.NumValore = m_bar.Gammas
        c_fyd.NumValore = m_bar.Fyd()
        c_es.NumValore = m_bar.Es
        c_eyd.NumValore = m_bar.Epsyd()
        c_eud.NumValore = m_bar.Epsud()

        ' Name, c_fyk and c_euk accept typing only for the Personalizzato class; c_ftk, c_fyd,
        ' c_eyd and c_eud are set read-only on every redraw, and the remaining fields keep
        ' whatever read-only state they already have.
        c_nom.ReadOnly = Not (m_bar.Classe = NorNTC17gen18.ClasseBar.Personalizzato)
        c_fyk.NumReadOnly = Not (m_bar.Classe = NorNTC17gen18.ClasseBar.Personalizzato)
        c_ftk.NumReadOnly = True
        c_euk.NumReadOnly = Not (m_bar.Classe = NorNTC17gen18.ClasseBar.Personalizzato)
        c_fyd.NumReadOnly = True
        c_eyd.NumReadOnly = True
        c_eud.NumReadOnly = True
    End Sub

    ''' <summary>
    ''' Segnala che il dato e' cambiato
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the backing delegate Visual Basic generates for the event; it is
        ' Nothing while no handler is attached.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub

        Dim ISDel As ISDatoCambiatoEventHandler
        ' Each subscriber is called in turn with this control as sender; an exception thrown by
        ' one propagates and skips the subscribers after it.
        For Each ISDel In ISDatoCambiatoEvent.GetInvocationList
            ISDel.Invoke(Me, EventArgs.Empty)
        Next
    End Sub


#End Region

#Region "Evento pubblico"
    Public Delegate Sub ISDatoCambiatoEventHandler(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Evento che segnala che il dato è cambiato
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ISDatoCambiato As ISDatoCambiatoEventHandler
#End Region

#Region "Evento controlli"
    Private Sub c_cla_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles c_cla.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        Dim Arr() As NorNTC17gen18.ClasseBar
        Arr = [Enum].GetValues(GetType(NorNTC17gen18.ClasseBar))

        ' Only a real change of class is stored and reported; reselecting the same class still
        ' redraws.
        If m_bar.Classe <> Arr(c_cla.SelectedIndex) Then
            m_bar.Classe = Arr(c_cla.SelectedIndex)
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        ' The redraw shows whatever values m_bar holds after the class change and switches which
        ' fields are editable.
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_nom_TextChanged(sender As System.Object, e As System.EventArgs) Handles c_nom.TextChanged
        If m_eventoff Then Exit Sub
        ' Text typed while the class is not Personalizzato is not stored, and the redraw below
        ' puts m_bar.Nome back into the box.
        If m_bar.Classe = NorNTC17gen18.ClasseBar.Personalizzato AndAlso m_bar.Nome <> c_nom.Text Then
            m_bar.Nome = c_nom.Text
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_tlc_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles c_tlc.SelectedIndexChanged
        If m_eventoff Then Exit Sub

        ' An index of -1, meaning no selection, matches neither case and changes nothing in m_bar.
        Select Case c_tlc.SelectedIndex
            Case 0
                If m_bar.TipoLeggeCostitutiva <> NorNTC17gen18.TipoLeggeCostitutivaBar.BilineareFinitoConIncrudimento Then
                    m_bar.TipoLeggeCostitutiva = NorNTC17gen18.TipoLeggeCostitutivaBar.BilineareFinitoConIncrudimento
                    SegnalaDatoCambiato()
                End If
            Case 1
                If m_bar.TipoLeggeCostitutiva <> NorNTC17gen18.TipoLeggeCostitutivaBar.ElasticoPerfettamentePlasticoIndefinito Then
                    m_bar.TipoLeggeCostitutiva = NorNTC17gen18.TipoLeggeCostitutivaBar.ElasticoPerfettamentePlasticoIndefinito
                    SegnalaDatoCambiato()
                End If
        End Select
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_fyk_ISNumTextChanging(sender As System.Object, e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fyk.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Sets ConsentiModifica to False for a proposed value of zero or less, e.g. 0 or -2.5; the
        ' check is skipped while m_eventoff is set, so values written by CtrAggiorna are not
        ' tested.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_fyk_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_fyk.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' The redraw after storing refreshes the computed fields that are read back from m_bar.
        If m_bar.Fyk <> c_fyk.NumValore Then
            m_bar.Fyk = c_fyk.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_euk_ISNumTextChanging(sender As System.Object, e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_euk.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_euk_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_euk.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' As with the name, Epsuk is stored only for the Personalizzato class; otherwise the
        ' redraw restores the object's value into the field.
        If m_bar.Classe = NorNTC17gen18.ClasseBar.Personalizzato AndAlso m_bar.Epsuk <> c_euk.NumValore Then
            m_bar.Epsuk = c_euk.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_ftfyk_ISNumTextChanging(sender As System.Object, e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_ftfyk.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_ftfyk_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_ftfyk.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_bar.FtFyk <> c_ftfyk.NumValore Then
            m_bar.FtFyk = c_ftfyk.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_gs_ISNumTextChanging(sender As System.Object, e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_gs.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' The floor here is 1 rather than 0: a proposed 0.99 is refused while 1 is accepted.
        If e.ValoreNuovo < 1 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_gs_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_gs.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_bar.Gammas <> c_gs.NumValore Then
            m_bar.Gammas = c_gs.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_es_ISNumTextChanging(sender As System.Object, e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_es.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_es_ISNumTextChanged(sender As System.Object, e As System.EventArgs) Handles c_es.ISNumTextChanged
        If m_eventoff Then Exit Sub
        ' Same pattern as the other numeric fields: store and report only on a real difference,
        ' then redraw under the guard so the redraw cannot re-enter this handler.
        If m_bar.Es <> c_es.NumValore Then
            m_bar.Es = c_es.NumValore
            SegnalaDatoCambiato()
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

#End Region

End Class
