' A user control that shows and edits the probe settings of a GeoDatiStrumentoCpt held in m_ds: a
' combo box for the tip type and numeric fields for the areas and the area ratio. CtrAggiorna
' copies the object into the fields, and each field's handlers copy user edits back into the
' object, raising ISDatoCambiato only when a stored value actually changes. m_eventoff is set
' around every programmatic refresh so the handlers ignore the changes the control makes itself
' and nothing is echoed back into the object. The net tip area, the two sleeve-end areas and the
' ratio are enabled only when the tip type is Piezocono.
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrDatiStrumentoCpt

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Starts True so that events fired while the constructor fills the combo and writes initial
    ''' values are ignored; the constructor clears it at the end.
    ''' </summary>
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' May become Nothing through the property; CtrAggiorna then disables every field, and all
    ''' handlers exit early.
    ''' </summary>
    Private m_ds As GeoDatiStrumentoCpt

    Public Sub New()

        InitializeComponent()

        ' The object is created before CtrImposta so the first refresh shows its values instead of
        ' a fully disabled control.
        m_ds = New GeoDatiStrumentoCpt

        CtrImposta()

        m_eventoff = False

    End Sub

    ''' <summary>
    ''' Hidden from the property grid and never written into designer code, so it can only be set at
    ''' run time.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CptDatiStrumento() As GeoDatiStrumentoCpt
        Get
            Return m_ds
        End Get
        Set(ByVal value As GeoDatiStrumentoCpt)
            ' The reference is kept, not copied, so later edits in the control write directly into
            ' the caller's object.
            m_ds = value

            ' Suppression keeps the refresh from writing back into the object; assigning the
            ' property therefore never raises ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    Private Sub CtrImposta()

        ' Item order is a contract: index 0 to 3 maps to the tip types both in CtrAggiorna and in
        ' c_tp_SelectedIndexChanged, so inserting an item shifts both mappings.
        With c_tp
            .BeginUpdate()
            .Items.Clear()
            .Items.Add("Non precisato")
            .Items.Add("Punta meccanica")
            .Items.Add("Punta elettrica")
            .Items.Add("Piezocono")
            .EndUpdate()
        End With

        With c_ac
            ' The five area fields share this setup: a length quantity with rounding by decimals.
            .NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
            With .NumOpzioni
                .Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            End With
        End With

        With c_an
            .NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
            With .NumOpzioni
                .Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            End With
        End With

        With c_as
            .NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
            With .NumOpzioni
                .Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            End With
        End With

        With c_asb
            .NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
            With .NumOpzioni
                .Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            End With
        End With

        With c_ast
            .NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
            With .NumOpzioni
                .Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            End With
        End With

        With c_aa
            ' The ratio field is dimensionless and read-only; no handler writes it back, so it
            ' only shows RapportoAreePunta.
            .NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
            With .NumOpzioni
                .Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
            End With
            .NumReadOnly = True
        End With

        CtrAggiorna()
    End Sub
    Private Sub CtrAggiorna()

        ' The early exit also protects the Select below, which reads m_ds.TipoPunta.
        If m_ds Is Nothing Then
            c_tp.Enabled = False

            c_ac.Enabled = False

            c_an.Enabled = False
            c_as.Enabled = False
            c_asb.Enabled = False
            c_ast.Enabled = False

            c_aa.Enabled = False
            Exit Sub
        Else
            c_tp.Enabled = True

            c_ac.Enabled = True

            ' Net tip area and both sleeve-end areas apply only to the piezocone tip.
            c_an.Enabled = (m_ds.TipoPunta = Geo.CptTipoPunta.Piezocono)
            c_as.Enabled = True
            c_asb.Enabled = (m_ds.TipoPunta = Geo.CptTipoPunta.Piezocono)
            c_ast.Enabled = (m_ds.TipoPunta = Geo.CptTipoPunta.Piezocono)

            c_aa.Enabled = (m_ds.TipoPunta = Geo.CptTipoPunta.Piezocono)
        End If


        ' Indefinito and any unlisted value fall to index 0, "Non precisato".
        Select Case m_ds.TipoPunta
            Case Geo.CptTipoPunta.PuntaMeccanica
                c_tp.SelectedIndex = 1
            Case Geo.CptTipoPunta.PuntaElettrica
                c_tp.SelectedIndex = 2
            Case Geo.CptTipoPunta.Piezocono
                c_tp.SelectedIndex = 3
            Case Else
                c_tp.SelectedIndex = 0
        End Select

        c_ac.NumValore = m_ds.AreaPunta
        c_as.NumValore = m_ds.AreaManicotto

        ' For other tip types the piezocone-only fields just display 0; every caller runs this
        ' with m_eventoff True, so those zeros never overwrite the object's stored values.
        If m_ds.TipoPunta = Geo.CptTipoPunta.Piezocono Then
            c_an_txt.Enabled = True
            c_an.NumValore = m_ds.AreaPuntaNetta
            c_asb_txt.Enabled = True
            c_asb.NumValore = m_ds.AreaManicottoInf
            c_ast_txt.Enabled = True
            c_ast.NumValore = m_ds.AreaManicottoSup
            c_aa_txt.Enabled = True
            c_aa.NumValore = m_ds.RapportoAreePunta
        Else
            c_an_txt.Enabled = False
            c_an.NumValore = 0
            c_asb_txt.Enabled = False
            c_asb.NumValore = 0
            c_ast_txt.Enabled = False
            c_ast.NumValore = 0
            c_aa_txt.Enabled = False
            c_aa.NumValore = 0
        End If
    End Sub

    ''' <summary>
    ''' Calls each subscriber in turn through the event's backing delegate; an exception in one
    ''' handler stops the ones after it.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList()
            d(Me, EventArgs.Empty)
        Next
    End Sub

    Private Sub c_tp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tp.SelectedIndexChanged
        ' Skips the index changes caused by CtrImposta and CtrAggiorna themselves.
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' Inverse of the mapping in CtrAggiorna, e.g. index 3 sets Piezocono, and index 0 or -1
        ' sets Indefinito.
        Select Case c_tp.SelectedIndex
            Case 1
                m_ds.TipoPunta = Geo.CptTipoPunta.PuntaMeccanica
            Case 2
                m_ds.TipoPunta = Geo.CptTipoPunta.PuntaElettrica
            Case 3
                m_ds.TipoPunta = Geo.CptTipoPunta.Piezocono
            Case Else
                m_ds.TipoPunta = Geo.CptTipoPunta.Indefinito
        End Select

        ' Refresh so the piezocone-only fields are enabled or zeroed to match the new type;
        ' switching away from Piezocono leaves their stored values in the object untouched.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    Private Sub c_ac_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_ac.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' Zero or negative areas are rejected, so typing 0 keeps the previous value and
        ' ISNumTextChanged is not expected to store it.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_ac_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ac.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' The comparison avoids raising ISDatoCambiato when the same number is retyped.
        If m_ds.AreaPunta <> c_ac.NumValore Then
            m_ds.AreaPunta = c_ac.NumValore
            SegnalaDatoCambiato()
        End If

    End Sub

    Private Sub c_an_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_an.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' The net tip area must also be strictly positive.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_an_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_an.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' Only reachable while Piezocono is selected, since the field is disabled otherwise.
        If m_ds.AreaPuntaNetta <> c_an.NumValore Then
            m_ds.AreaPuntaNetta = c_an.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_as_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_as.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' Same positivity rule as the tip area.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_as_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_as.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        If m_ds.AreaManicotto <> c_as.NumValore Then
            m_ds.AreaManicotto = c_as.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_asb_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_asb.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' Lower sleeve-end area must be strictly positive.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_asb_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_asb.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' Writes the lower sleeve-end area and notifies only on a real change.
        If m_ds.AreaManicottoInf <> c_asb.NumValore Then
            m_ds.AreaManicottoInf = c_asb.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_ast_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_ast.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' Upper sleeve-end area must be strictly positive.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_ast_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ast.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_ds Is Nothing Then Exit Sub

        ' Last editable field; RapportoAreePunta is not recomputed here, so the ratio field
        ' updates only on the next refresh.
        If m_ds.AreaManicottoSup <> c_ast.NumValore Then
            m_ds.AreaManicottoSup = c_ast.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

End Class
