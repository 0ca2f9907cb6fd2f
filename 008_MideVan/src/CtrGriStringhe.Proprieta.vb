' Designer properties, public methods and internal helpers of a grid control whose cells live in
' m_str, with row and column titles in m_crig and m_ccol. Structural changes follow one pattern:
' set m_eventoff, change the title collections and m_str together, refill the affected cells with
' typed defaults through the ReimpostaValori helpers, clear m_eventoff, then call
' ReimpostaERidisegna. ReimpostaERidisegna drops the cached size totals, deactivates the active
' cell, rebuilds the image and repaints. When asked, it also clamps the selection and reports a
' moved anchor. The selection is an anchor (m_csi, m_csj) plus signed extents (m_sni, m_snj),
' which SelIndici turns into ordered ranges.
Imports System.ComponentModel
Imports System.Math

Partial Public Class CtrGriStringhe
    Inherits System.Windows.Forms.UserControl


#Region "Titolo - Scalari"
#End Region
#Region "Titolo - Aggregati"
#End Region
#Region "Dati - Celle"
#End Region
#Region "Robe interne"

#End Region

#Region "Gestione proprieta"

#Region "Celle"
    ''' <summary>
    ''' The getter reads the Errore flag through the default indexer. The setter writes it and
    ''' repaints, and it refreshes the editor through CtrImpostaErrore only when (i, j) is the
    ''' current selection anchor.
    ''' </summary>
    Public Property GriErrore(ByVal i As Integer, ByVal j As Integer) As Boolean
        Get
            Return Me(i, j).Errore
        End Get
        Set(value As Boolean)
            m_eventoff = True
            Me(i, j).Errore = value
            If m_csi = i And m_csj = j Then
                CtrImpostaErrore(i, j)
            End If
            m_eventoff = False
            Invalidate()
        End Set
    End Property

#End Region

#Region "Titolo - Aggregati"
    ''' <summary>
    ''' Hidden from the designer, because the row count is serialized through GriTitoloRighe.
    ''' Setting the same value does nothing.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property GriNumRig() As Integer
        Set(ByVal Value As Integer)
            If m_crig.Numero <> Value Then
                m_eventoff = True
                ' m_str is resized with the current column count, and m_crig.Numero then takes the
                ' row count m_str actually ended with rather than Value. ReimpostaValoriMat
                ' replaces every cell with a default, so all existing contents are lost, not only
                ' those of added rows.
                m_str.Imposta(Value, m_ccol.Numero)
                m_crig.Numero = m_str.NumRig
                ReimpostaValoriMat()
                m_eventoff = False
                ReimpostaERidisegna(True)
            End If
        End Set
        Get
            Return m_crig.Numero
        End Get
    End Property

    ''' <summary>
    ''' Column counterpart of GriNumRig: m_str keeps its row count, m_ccol.Numero is read back from
    ''' m_str.NumCol, and every cell is reset to its default.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property GriNumCol() As Integer
        Set(ByVal Value As Integer)
            If m_ccol.Numero <> Value Then
                m_eventoff = True
                m_str.Imposta(m_crig.Numero, Value)
                m_ccol.Numero = m_str.NumCol
                ReimpostaValoriMat()
                m_eventoff = False
                ReimpostaERidisegna(True)
            End If
        End Set
        Get
            Return m_ccol.Numero
        End Get
    End Property

    ''' <summary>
    ''' Replaces the whole row title collection, which is serialized as content. Here the
    ''' collection's count drives m_str, the reverse of GriNumRig. Cells are reset only when that
    ''' count differs from m_str.NumRig. ReimpostaERidisegna gets False, so the selection is not
    ''' clamped and no selection change is reported.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Proprietà delle righe del titolo")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property GriTitoloRighe() As TabRighe
        Set(ByVal Value As TabRighe)
            m_eventoff = True
            m_crig = Value
            If m_crig.Numero <> m_str.NumRig Then
                m_str.Imposta(m_crig.Numero, m_str.NumCol)
                ReimpostaValoriMat()
            End If
            m_eventoff = False
            ReimpostaERidisegna(False)
        End Set
        Get
            Return m_crig
        End Get
    End Property

    ''' <summary>
    ''' Column counterpart of GriTitoloRighe. The new collection's Numero resizes m_str only if it
    ''' differs from NumCol, and that resize resets all cells. The selection is not clamped
    ''' afterwards.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Proprietà delle colonne del titolo")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property GriTitoloColonne() As TabColonne
        Set(ByVal Value As TabColonne)
            m_eventoff = True
            m_ccol = Value
            If m_ccol.Numero <> m_str.NumCol Then
                m_str.Imposta(m_str.NumRig, m_ccol.Numero)
                ReimpostaValoriMat()
            End If
            m_eventoff = False
            ReimpostaERidisegna(False)
        End Set
        Get
            Return m_ccol
        End Get
    End Property
#End Region

#Region "Titolo - Scalari"
    ''' <summary>
    ''' Only stored here; changing it neither repaints nor touches the cells.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Strategia di segnalazione del cambiamento del testo")> _
    Public Property GriSegnala() As TabTipoSegnalazione
        Set(ByVal value As TabTipoSegnalazione)
            m_tseg = value
        End Set
        Get
            Return m_tseg
        End Get
    End Property
    ''' <summary>
    ''' ResetGriSegnala and ShouldSerializeGriSegnala follow the designer's ResetX/ShouldSerializeX
    ''' naming convention. The designer therefore treats SuSingolaModifica as the default: it writes
    ''' the property only when the value differs and offers Reset to restore it.
    ''' </summary>
    Friend Sub ResetGriSegnala()
        m_tseg = TabTipoSegnalazione.SuSingolaModifica
    End Sub
    Friend Function ShouldSerializeGriSegnala() As Boolean
        Return m_tseg <> TabTipoSegnalazione.SuSingolaModifica
    End Function
#End Region

#Region "Selezione corrente"
    ''' <summary>
    ''' Anchor row of the selection. SelCorreggi sets it to -1 when the grid is empty or the anchor
    ''' is negative.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GriSelRig() As Integer
        Get
            Return m_csi
        End Get
    End Property

    ''' <summary>
    ''' Anchor column of the selection, set to -1 together with GriSelRig by SelCorreggi.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GriSelCol() As Integer
        Get
            Return m_csj
        End Get
    End Property
#End Region

#Region "Varie"
    ''' <summary>
    ''' DefaultValue only tells the designer which value to leave out of serialization. It does not
    ''' set m_ari, so the field's initial value has to agree with 20.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Altezza della riga che contiene i titoli delle colonne, in pixel.")> _
    <DefaultValue(20)> _
    Public Property GriTitoloRigAlt() As Integer
        Set(ByVal Value As Integer)
            If m_ari <> Value Then
                m_ari = Value
                ReimpostaERidisegna(True)
            End If
        End Set
        Get
            Return m_ari
        End Get
    End Property

    ''' <summary>
    ''' A change rebuilds and repaints with selection clamping. The 40 in DefaultValue must agree
    ''' with the initial value of m_lci for the same reason as the title height.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Larghezza della colonna che contiene i titoli delle righe, in pixel.")> _
    <DefaultValue(40)> _
    Public Property GriTitoloColLar() As Integer
        Set(ByVal Value As Integer)
            If m_lci <> Value Then
                m_lci = Value
                ReimpostaERidisegna(True)
            End If
        End Set
        Get
            Return m_lci
        End Get
    End Property

    ''' <summary>
    ''' A change goes through ReimpostaERidisegna with msel True, so the selection is clamped and a
    ''' moved anchor is reported.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stabilisce se bloccare la posizione delle righe e colonne di intestazione.")> _
    <DefaultValue(False)> _
    Public Property GriBloccaIntestazione() As Boolean
        Set(ByVal Value As Boolean)
            If m_bi <> Value Then
                m_bi = Value
                ReimpostaERidisegna(True)
            End If
        End Set
        Get
            Return m_bi
        End Get
    End Property

    ''' <summary>
    ''' Grid-wide read-only flag. CellaReadOnly checks it before the row and column flags, so True
    ''' blocks pasting into every cell.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stabilisce se i valori contenuti possono essere modificati.")> _
    <DefaultValue(False)> _
    Public Property GriSolaLettura() As Boolean
        Set(ByVal Value As Boolean)
            If m_ron <> Value Then
                m_ron = Value
                ReimpostaERidisegna(True)
            End If
        End Set
        Get
            Return m_ron
        End Get
    End Property

    ''' <summary>
    ''' Only stored; no repaint is triggered here.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stabilisce se visualizzare un tooltip al movimento del mouse.")> _
    <DefaultValue(True)> _
    Public Property GriTooltipMouse() As Boolean
        Set(ByVal Value As Boolean)
            m_vttm = Value
        End Set
        Get
            Return m_vttm
        End Get
    End Property

    ''' <summary>
    ''' ReimpostaERidisegna gets False here, so the current selection is not clamped when the mode
    ''' changes.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stabilisce se è permessa la selezione multipla di righe e colonne.")> _
    <DefaultValue(False)> _
    Public Property GriSelezioneMultipla() As Boolean
        Set(ByVal Value As Boolean)
            If m_psm <> Value Then
                m_psm = Value
                ReimpostaERidisegna(False)
            End If
        End Set
        Get
            Return m_psm
        End Get
    End Property

    ''' <summary>
    ''' Only the field is updated; nothing is redrawn.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stabilisce se e' permesso selezionare tutto premendo la cella in alto a sinistra.")> _
    <DefaultValue(True)> _
    Public Property GriSelezioneTuttoAttiva() As Boolean
        Set(ByVal Value As Boolean)
            If m_pst <> Value Then
                m_pst = Value
            End If
        End Set
        Get
            Return m_pst
        End Get
    End Property

    ''' <summary>
    ''' Only the field is updated; nothing is redrawn.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stabilisce se e' permesso annullare la selezione premendo fuori dalle celle.")> _
    <DefaultValue(True)> _
    Public Property GriSelezioneNienteAttiva() As Boolean
        Set(ByVal Value As Boolean)
            If m_psn <> Value Then
                m_psn = Value
            End If
        End Set
        Get
            Return m_psn
        End Get
    End Property

    ''' <summary>
    ''' A change rebuilds and repaints, clamping the selection.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stabilisce se la selezione è sempre visualizzata, anche quando il controllo non ha il focus.")> _
    <DefaultValue(False)> _
    Public Property GriMostraSempreSelezione() As Boolean
        Set(ByVal Value As Boolean)
            If m_vss <> Value Then
                m_vss = Value
                ReimpostaERidisegna(True)
            End If
        End Set
        Get
            Return m_vss
        End Get
    End Property

    ''' <summary>
    ''' Only stored; no repaint.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stabilisce se è permessa la gestione automatica degli appunti CSV.")> _
    <DefaultValue(False)> _
    Public Property GriAttivaCSV As Boolean
        Set(ByVal Value As Boolean)
            m_aacsv = Value
        End Set
        Get
            Return m_aacsv
        End Get
    End Property

    ''' <summary>
    ''' Only stored; no repaint.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stablisce se imporre la stessa unita' di misura per tutte le colonne rappresentanti la stessa dimensione.")> _
    <DefaultValue(False)> _
    Public Property GriStessaUnita() As Boolean
        Set(value As Boolean)
            m_isum = value
        End Set
        Get
            Return m_isum
        End Get
    End Property

    ''' <summary>
    ''' Only stored; no repaint.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Attiva il doppio click del mouse nel titolo delle righe")> _
    <DefaultValue(False)> _
    Public Property GriDoppioClickTitoloRigheAttivo() As Boolean
        Set(ByVal Value As Boolean)
            m_dcatr = Value
        End Set
        Get
            Return m_dcatr
        End Get
    End Property

#End Region

#End Region

#Region "Metodi publici"
    ''' <summary>
    ''' Sets both counts and m_str directly from the arguments; unlike GriNumRig, nothing is read
    ''' back from m_str. Every cell is reset. With msel True the selection is clamped and a moved
    ''' anchor is reported. With msel False, CtrlDisattivaCella receives True for both arguments and
    ''' the selection is left as is.
    ''' </summary>
    Public Sub GriImposta(ByVal nrig As Integer, ByVal ncol As Integer, ByVal msel As Boolean)

        m_eventoff = True
        m_crig.Numero = nrig
        m_ccol.Numero = ncol
        m_str.Imposta(nrig, ncol)
        ReimpostaValoriMat()
        m_eventoff = False
        ReimpostaERidisegna(msel)
    End Sub

    ''' <summary>
    ''' Inserts nrig rows at irig in both the titles and m_str, then resets only the new rows, which
    ''' span irig to irig + nrig - 1. For example, irig 2 with nrig 3 gives rows 2, 3 and 4. Titles
    ''' and storage must change together, because the reset reads each column's TipoDato from
    ''' m_ccol.
    ''' </summary>
    Public Sub GriInsRig(ByVal irig As Integer, ByVal nrig As Integer, ByVal msel As Boolean)

        m_eventoff = True
        m_crig.Inserisci(irig, nrig)
        m_str.InserisciRighe(irig, nrig)
        ReimpostaValoriRig(irig, irig + nrig - 1)
        m_eventoff = False
        ReimpostaERidisegna(msel)
    End Sub

    ''' <summary>
    ''' Appends nrig rows. The new rows are the last nrig: after appending 3 to reach NumRig 10,
    ''' rows 7 to 9 are reset.
    ''' </summary>
    Public Sub GriAggRig(ByVal nrig As Integer, ByVal msel As Boolean)

        m_eventoff = True
        m_crig.Aggiungi(nrig)
        m_str.AggiungiRighe(nrig)
        ReimpostaValoriRig(m_str.NumRig - nrig, m_str.NumRig - 1)
        m_eventoff = False
        ReimpostaERidisegna(msel)
    End Sub

    ''' <summary>
    ''' Removes rows from titles and storage. Nothing is reset, because the remaining cells keep
    ''' their objects.
    ''' </summary>
    Public Sub GriEliRig(ByVal irig As Integer, ByVal nrig As Integer, ByVal msel As Boolean)

        m_eventoff = True
        m_crig.Elimina(irig, nrig)
        m_str.EliminaRighe(irig, nrig)
        m_eventoff = False
        ReimpostaERidisegna(msel)
    End Sub

    ''' <summary>
    ''' Inserts ncol columns at icol. Only the new columns, icol to icol + ncol - 1, are filled with
    ''' defaults in every row.
    ''' </summary>
    Public Sub GriInsCol(ByVal icol As Integer, ByVal ncol As Integer, ByVal msel As Boolean)

        m_eventoff = True
        m_ccol.Inserisci(icol, ncol)
        m_str.InserisciColonne(icol, ncol)
        ReimpostaValoriCol(icol, icol + ncol - 1)
        m_eventoff = False
        ReimpostaERidisegna(msel)
    End Sub

    ''' <summary>
    ''' Appends ncol columns and resets the last ncol, so appending 2 to reach 6 columns resets
    ''' columns 4 and 5.
    ''' </summary>
    Public Sub GriAggCol(ByVal ncol As Integer, ByVal msel As Boolean)

        m_eventoff = True
        m_ccol.Aggiungi(ncol)
        m_str.AggiungiColonne(ncol)
        ReimpostaValoriCol(m_str.NumCol - ncol, m_str.NumCol - 1)
        m_eventoff = False
        ReimpostaERidisegna(msel)
    End Sub

    ''' <summary>
    ''' Removes columns from titles and storage; the remaining cells keep their values.
    ''' </summary>
    Public Sub GriEliCol(ByVal icol As Integer, ByVal ncol As Integer, ByVal msel As Boolean)

        m_eventoff = True
        m_ccol.Elimina(icol, ncol)
        m_str.EliminaColonne(icol, ncol)
        m_eventoff = False
        ReimpostaERidisegna(msel)
    End Sub

    ''' <summary>
    ''' Reports a row range only when the selection covers every column. For example, with 4
    ''' columns, m_csi 5, m_sni -2, m_csj 3 and m_snj -3, SelIndici gives rows 3 to 5 and columns 0
    ''' to 3. So ir0 is 3, ir1 is 5 and the result is 3. With no selection, SelIndici yields -1
    ''' everywhere, which fails the column test and returns 0 with -1 outputs.
    ''' </summary>
    Public Function GriSelRighe(ByRef ir0 As Integer, ByRef ir1 As Integer) As Integer
        Dim i0 As Integer, i1 As Integer, j0 As Integer, j1 As Integer

        SelIndici(i0, i1, j0, j1)

        If j0 <> 0 Or j1 <> m_str.NumCol - 1 Then
            ir0 = -1
            ir1 = -1
            Return 0
        End If
        ' Also rejects a row range that reaches outside the current rows.
        If i0 < 0 Or i1 > m_str.NumRig - 1 Then
            ir0 = -1
            ir1 = -1
            Return 0
        End If
        ir0 = i0
        ir1 = i1
        Return ir1 - ir0 + 1
    End Function

    ''' <summary>
    ''' Transposed counterpart of GriSelRighe: it reports a column range only when the selection
    ''' covers every row, returning its count or 0 with -1 outputs.
    ''' </summary>
    Public Function GriSelColonne(ByRef ic0 As Integer, ByRef ic1 As Integer) As Integer
        Dim i0 As Integer, i1 As Integer, j0 As Integer, j1 As Integer

        SelIndici(i0, i1, j0, j1)

        If i0 <> 0 Or i1 <> m_str.NumRig - 1 Then
            ic0 = -1
            ic1 = -1
            Return 0
        End If
        If j0 < 0 Or j1 > m_str.NumCol - 1 Then
            ic0 = -1
            ic1 = -1
            Return 0
        End If
        ic0 = j0
        ic1 = j1
        Return ic1 - ic0 + 1
    End Function

    ''' <summary>
    ''' Deactivates the current cell with m_eventoff held True for the call.
    ''' </summary>
    Public Sub GriAttivaNulla()

        m_eventoff = True
        CtrlDisattivaCella(True, False)
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Activates a single cell with zero extents, using its rectangle, then scrolls it into view.
    ''' </summary>
    Public Sub GriAttivaCella(ByVal ic As Integer, ByVal jc As Integer)

        m_eventoff = True
        CtrlAttivaCella(ic, jc, 0, 0, RettangoloCella(ic, jc), True, False)
        CtrRendiVisibileCella()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Starts at column 0 with a column extent of m_ccol.Numero - 1, so the requested range covers
    ''' every column of row ir.
    ''' </summary>
    Public Sub GriAttivaRiga(ByVal ir As Integer)

        m_eventoff = True
        CtrlAttivaCella(ir, 0, 0, m_ccol.Numero - 1, RettangoloCella(ir, 0), True, False)
        CtrRendiVisibileCella()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Starts at row 0 with a row extent of m_crig.Numero - 1, so the requested range covers every
    ''' row of column ic.
    ''' </summary>
    Public Sub GriAttivaColonna(ByVal ic As Integer)

        m_eventoff = True
        CtrlAttivaCella(0, ic, m_crig.Numero - 1, 0, RettangoloCella(0, ic), True, False)
        CtrRendiVisibileCella()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Applies each column's ideal width only when it exceeds 10 pixels; narrower results leave
    ''' that column's current width unchanged. The repaint happens once after the loop.
    ''' </summary>
    Public Sub GriAdattaLarghezzaColonne(ByVal solotit As Boolean)
        Dim j As Integer, l As Integer

        For j = 0 To m_ccol.Numero - 1
            l = CalcolaLarghezzaColonnaIdeale(j, solotit)
            If l > 10 Then
                m_ccol(j).Larghezza = l
            End If
        Next j

        Invalidate()
    End Sub

    ''' <summary>
    ''' Puts every column back to its LarghezzaPredefinita and repaints once.
    ''' </summary>
    Public Sub GriRipristinaLarghezzaColonne()
        Dim j As Integer

        For j = 0 To m_ccol.Numero - 1
            m_ccol(j).Larghezza = m_ccol(j).LarghezzaPredefinita
        Next j

        Invalidate()
    End Sub

    ''' <summary>
    ''' Single-column version of the fit: a width of 10 or less is ignored, and then no repaint
    ''' happens either.
    ''' </summary>
    Public Sub GriAdattaLarghezzaColonna(ByVal jc As Integer, ByVal solotit As Boolean)
        Dim l As Integer

        l = CalcolaLarghezzaColonnaIdeale(jc, solotit)
        If l > 10 Then
            m_ccol(jc).Larghezza = l
            Invalidate()
        End If
    End Sub

    Public Sub GriRipristinaLarghezzaColonna(ByVal jc As Integer)

        m_ccol(jc).Larghezza = m_ccol(jc).LarghezzaPredefinita
        Invalidate()
    End Sub

    ''' <summary>
    ''' Converts a text matrix into each column's internal text form. It returns Nothing when there
    ''' are no rows or the column count differs from the grid's. Numero text is parsed with the
    ''' current culture and converted to the base unit through TipoDatoGrandezza.ValoreBase with the
    ''' column's unit index; text that fails to parse becomes "0". ElencoStringhe text becomes its
    ''' list index, or "-1" when absent. Booleano text becomes "True" or "False", and text such as
    ''' "yes" yields "False". The other types pass through unchanged.
    ''' </summary>
    Public Function GriTraduciValoriStringhe(ByVal s As String(,)) As String(,)
        Dim nri As Integer, nci As Integer

        nri = s.GetLength(0)
        nci = s.GetLength(1)
        If nri <= 0 Or nci <> m_ccol.Numero Then
            Return Nothing
        End If

        Dim res(nri - 1, nci - 1) As String
        Dim rvalore As Double, idvalore As Integer
        Dim bvalore As Boolean

        For rri As Integer = 0 To nri - 1
            For rci As Integer = 0 To nci - 1
                Select Case m_ccol(rci).TipoDato
                    Case TabTipoDato.Stringa
                        res(rri, rci) = s(rri, rci)
                    Case TabTipoDato.Numero
                        rvalore = 0
                        If Double.TryParse(s(rri, rci), rvalore) Then
                            rvalore = m_ccol(rci).TipoDatoGrandezza.ValoreBase(rvalore, m_ccol(rci).TipoDatoIndiceUnita)
                            res(rri, rci) = String.Format("{0}", rvalore)
                        Else
                            res(rri, rci) = "0"
                        End If
                    Case TabTipoDato.ElencoStringhe
                        idvalore = Array.IndexOf(m_ccol(rci).TipoDatoElenco, s(rri, rci))
                        res(rri, rci) = idvalore.ToString
                    Case TabTipoDato.Booleano
                        bvalore = False
                        If Boolean.TryParse(s(rri, rci), bvalore) Then
                            res(rri, rci) = String.Format("{0}", bvalore)
                        Else
                            res(rri, rci) = String.Format("{0}", False)
                        End If
                    Case TabTipoDato.Colore
                        res(rri, rci) = s(rri, rci)
                    Case TabTipoDato.DatoUtente
                        res(rri, rci) = s(rri, rci)
                    Case TabTipoDato.Decimale
                        res(rri, rci) = s(rri, rci)
                End Select
            Next rci
        Next rri

        Return res
    End Function
#End Region



#Region "Metodi interni"

    ''' <summary>
    ''' The anchor is saved first so the change check after SelCorreggi compares against the state
    ''' before the rebuild.
    ''' </summary>
    Private Sub ReimpostaERidisegna(ByVal msel As Boolean)
        Dim i0OLD As Integer, j0OLD As Integer

        i0OLD = m_csi
        j0OLD = m_csj

        ' Clearing m_vcv makes the next CelleAltezza or CelleLarghezza call recompute the totals,
        ' which may be stale after a count or size change.
        m_vcv = False
        m_eventoff = True
        CtrlDisattivaCella(Not msel, Not msel)
        CtrlImpostaImg()
        m_eventoff = False
        Invalidate()

        If msel Then
            SelCorreggi()
            ' Raised only when the anchor moves; a change limited to the extents is not reported.
            If m_csi <> i0OLD Or m_csj <> j0OLD Then
                SegnalaISGriSelectedIndexChanged(m_csi, m_csj, i0OLD, j0OLD)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives every cell a new typed cell object bound to its column, with a default value: empty
    ''' text, list index 0, number 0, black, Nothing, decimal 0 or False. A TipoDato outside these
    ''' cases leaves that cell's old object in place.
    ''' </summary>
    Private Sub ReimpostaValoriMat()
        Dim rri As Integer, rci As Integer

        For rri = 0 To m_str.NumRig - 1
            For rci = 0 To m_str.NumCol - 1
                Select Case m_ccol(rci).TipoDato
                    Case TabTipoDato.Stringa
                        m_str(rri, rci) = New TabDCStringa(m_ccol(rci), String.Empty)
                    Case TabTipoDato.ElencoStringhe
                        m_str(rri, rci) = New TabDCElencoStringhe(m_ccol(rci), 0)
                    Case TabTipoDato.Numero
                        m_str(rri, rci) = New TabDCNumero(m_ccol(rci), 0)
                    Case TabTipoDato.Colore
                        m_str(rri, rci) = New TabDCColore(m_ccol(rci), System.Drawing.Color.Black)
                    Case TabTipoDato.DatoUtente
                        m_str(rri, rci) = New TabDCDatoUtente(m_ccol(rci), Nothing)
                    Case TabTipoDato.Decimale
                        m_str(rri, rci) = New TabDCDecimale(m_ccol(rci), 0)
                    Case TabTipoDato.Booleano
                        m_str(rri, rci) = New TabDCBooleano(m_ccol(rci), False)
                End Select
            Next rci
        Next rri
    End Sub

    ''' <summary>
    ''' Same defaults as ReimpostaValoriMat, but only for rows i0 to i1 inclusive. When i1 is less
    ''' than i0, for example after inserting 0 rows, the loop does nothing.
    ''' </summary>
    Private Sub ReimpostaValoriRig(ByVal i0 As Integer, ByVal i1 As Integer)
        Dim rri As Integer, rci As Integer

        For rri = i0 To i1
            For rci = 0 To m_str.NumCol - 1
                Select Case m_ccol(rci).TipoDato
                    Case TabTipoDato.Stringa
                        m_str(rri, rci) = New TabDCStringa(m_ccol(rci), String.Empty)
                    Case TabTipoDato.ElencoStringhe
                        m_str(rri, rci) = New TabDCElencoStringhe(m_ccol(rci), 0)
                    Case TabTipoDato.Numero
                        m_str(rri, rci) = New TabDCNumero(m_ccol(rci), 0)
                    Case TabTipoDato.Colore
                        m_str(rri, rci) = New TabDCColore(m_ccol(rci), System.Drawing.Color.Black)
                    Case TabTipoDato.DatoUtente
                        m_str(rri, rci) = New TabDCDatoUtente(m_ccol(rci), Nothing)
                    Case TabTipoDato.Decimale
                        m_str(rri, rci) = New TabDCDecimale(m_ccol(rci), 0)
                    Case TabTipoDato.Booleano
                        m_str(rri, rci) = New TabDCBooleano(m_ccol(rci), False)
                End Select
            Next rci
        Next rri
    End Sub

    ''' <summary>
    ''' Same defaults for columns j0 to j1 inclusive in every row. An empty range leaves the cells
    ''' untouched.
    ''' </summary>
    Private Sub ReimpostaValoriCol(ByVal j0 As Integer, ByVal j1 As Integer)
        Dim rri As Integer, rci As Integer

        For rri = 0 To m_str.NumRig - 1
            For rci = j0 To j1
                Select Case m_ccol(rci).TipoDato
                    Case TabTipoDato.Stringa
                        m_str(rri, rci) = New TabDCStringa(m_ccol(rci), String.Empty)
                    Case TabTipoDato.ElencoStringhe
                        m_str(rri, rci) = New TabDCElencoStringhe(m_ccol(rci), 0)
                    Case TabTipoDato.Numero
                        m_str(rri, rci) = New TabDCNumero(m_ccol(rci), 0)
                    Case TabTipoDato.Colore
                        m_str(rri, rci) = New TabDCColore(m_ccol(rci), System.Drawing.Color.Black)
                    Case TabTipoDato.DatoUtente
                        m_str(rri, rci) = New TabDCDatoUtente(m_ccol(rci), Nothing)
                    Case TabTipoDato.Decimale
                        m_str(rri, rci) = New TabDCDecimale(m_ccol(rci), 0)
                    Case TabTipoDato.Booleano
                        m_str(rri, rci) = New TabDCBooleano(m_ccol(rci), False)
                End Select
            Next rci
        Next rri
    End Sub

    ''' <summary>
    ''' Pastes s with its top-left corner at (ic, jc), clipped to the grid. For example, a 5 by 3
    ''' matrix pasted at (8, 2) into a 10 by 4 grid gives Min(5, 2) = 2 rows and Min(3, 2) = 2
    ''' columns. The returned selection describes the clipped block, and an empty or Nothing matrix
    ''' returns SDaMatSelezione.Nulla.
    ''' </summary>
    Private Function IncollaValoriMat(ByVal ic As Integer, ByVal jc As Integer, ByVal s As String(,)) As SDaMatSelezione
        Dim res As SDaMatSelezione, nri As Integer, nci As Integer, rri As Integer, rci As Integer
        Dim cvalori As String = String.Empty, cvalore As String = String.Empty

        If s Is Nothing OrElse s.GetLength(0) <= 0 OrElse s.GetLength(1) <= 0 Then Return SDaMatSelezione.Nulla
        res = New SDaMatSelezione(ic, jc, Min(s.GetLength(0), m_str.NumRig - ic), Min(s.GetLength(1), m_str.NumCol - jc))
        For rri = res.IMin To res.IMax
            For rci = res.JMin To res.JMax
                ' Read-only cells keep their value but still occupy their place, so the next cell
                ' reads the matching offset in s.
                If Not CellaReadOnly(rri, rci) Then
                    cvalore = s(rri - res.IMin, rci - res.JMin)
                    Select Case m_ccol(rci).TipoDato
                        Case TabTipoDato.Stringa
                            Me(rri, rci).Testo = cvalore
                            ' Each typed branch writes Testo, then asks the matching
                            ' SegnalaISGriTextChanging handler. True clears Errore; False stores
                            ' the message returned in cvalori as TestoErrore.
                            ' SegnalaISGriTextChanged is raised either way.
                            If SegnalaISGriTextChangingStr(rri, rci, cvalore, cvalori) Then
                                Me(rri, rci).Errore = False
                            Else
                                Me(rri, rci).TestoErrore = cvalori
                            End If
                            SegnalaISGriTextChanged(rri, rci)
                        Case TabTipoDato.Numero
                            Me(rri, rci).Testo = cvalore
                            If SegnalaISGriTextChangingNum(rri, rci, cvalore, cvalori) Then
                                Me(rri, rci).Errore = False
                            Else
                                Me(rri, rci).TestoErrore = cvalori
                            End If
                            SegnalaISGriTextChanged(rri, rci)
                        Case TabTipoDato.ElencoStringhe
                            ' Only values found in the list are written; Array.IndexOf
                            ' returns -1 for a value that is not in the list.
                            Dim idvalore As Integer = Array.IndexOf(m_ccol(rci).TipoDatoElenco, cvalore)
                            If idvalore >= 0 Then
                                Me(rri, rci).Testo = cvalore
                                If SegnalaISGriTextChangingEle(rri, rci, cvalore, idvalore, cvalori) Then
                                    Me(rri, rci).Errore = False
                                Else
                                    Me(rri, rci).TestoErrore = cvalori
                                End If
                                SegnalaISGriTextChanged(rri, rci)
                            End If
                        Case TabTipoDato.Colore
                            ' nocolore stays True only when FromHtml does not throw. Text it
                            ' cannot read is skipped entirely: the cell keeps its text and no
                            ' event is raised.
                            Dim ccolore As System.Drawing.Color = System.Drawing.Color.Black
                            Dim nocolore As Boolean = True
                            Try
                                ccolore = System.Drawing.ColorTranslator.FromHtml(cvalore)
                            Catch ex As Exception
                                nocolore = False
                            End Try
                            If nocolore = True Then
                                Me(rri, rci).Testo = cvalore
                                If SegnalaISGriTextChangingCol(rri, rci, cvalore, ccolore, cvalori) Then
                                    Me(rri, rci).Errore = False
                                Else
                                    Me(rri, rci).TestoErrore = cvalori
                                End If
                                SegnalaISGriTextChanged(rri, rci)
                            End If

                        Case TabTipoDato.Decimale
                            Me(rri, rci).Testo = cvalore
                            If SegnalaISGriTextChangingDec(rri, rci, cvalore, cvalori) Then
                                Me(rri, rci).Errore = False
                            Else
                                Me(rri, rci).TestoErrore = cvalori
                            End If
                            SegnalaISGriTextChanged(rri, rci)

                        Case TabTipoDato.Booleano
                            ' Text that Boolean.TryParse rejects is skipped, leaving the cell and
                            ' its events untouched.
                            Dim bvalore As Boolean = False
                            Dim oKConvert As Boolean = Boolean.TryParse(cvalore, bvalore)
                            If oKConvert = True Then
                                Me(rri, rci).Testo = cvalore
                                If SegnalaISGriTextChangingBoo(rri, rci, cvalore, bvalore, cvalori) Then
                                    Me(rri, rci).Errore = False
                                Else
                                    Me(rri, rci).TestoErrore = cvalori
                                End If
                                SegnalaISGriTextChanged(rri, rci)
                            End If
                        Case TabTipoDato.DatoUtente
                            ' For DatoUtente cells the pasted text is not used; the paste only
                            ' clears the error flag.
                            Me(rri, rci).Errore = False 'azzeramento errore
                    End Select
                End If
            Next
        Next
        Return res
    End Function

    ''' <summary>
    ''' Returns the Testo of the ni by nj block starting at (ic, jc). For a start outside the grid
    ''' or a negative size, it returns an array declared (1, -1), which has two rows and no columns.
    ''' With ni or nj equal to 0, the declared bounds are -1 and the array has no elements.
    ''' </summary>
    Private Function CopiaValoriMat(ByVal ic As Integer, ByVal jc As Integer, ByVal ni As Integer, ByVal nj As Integer) As String(,)
        Dim rri As Integer, rci As Integer

        If ic < 0 Or jc < 0 Or ic >= m_str.NumRig Or jc >= m_str.NumCol Or ni < 0 Or nj < 0 Then
            Dim res(1, -1) As String
            Return res
        Else
            Dim res(ni - 1, nj - 1) As String

            For rri = ic To ic + ni - 1
                For rci = jc To jc + nj - 1
                    res(rri - ic, rci - jc) = Me(rri, rci).Testo
                Next
            Next

            Return res
        End If
    End Function

    ''' <summary>
    ''' Total row height, served from the cache that Calcola fills.
    ''' </summary>
    Private Function CelleAltezza() As Integer

        Calcola()
        Return m_atc
    End Function

    ''' <summary>
    ''' Total column width, served from the same cache.
    ''' </summary>
    Private Function CelleLarghezza() As Integer

        Calcola()
        Return m_ltc
    End Function

    ''' <summary>
    ''' Sums every row height into m_atc and every column width into m_ltc once. m_vcv then marks
    ''' both as valid until ReimpostaERidisegna clears it.
    ''' </summary>
    Private Sub Calcola()
        Dim rri As Integer, rci As Integer

        If m_vcv Then Exit Sub

        m_atc = 0
        For rri = 0 To m_crig.Numero - 1
            m_atc += m_crig(rri).Altezza
        Next

        m_ltc = 0
        For rci = 0 To m_ccol.Numero - 1
            m_ltc += m_ccol(rci).Larghezza
        Next

        m_vcv = True
    End Sub

    ''' <summary>
    ''' A cell is read-only when the whole grid, its row or its column is read-only; any one of the
    ''' three is enough.
    ''' </summary>
    Private Function CellaReadOnly(ByVal ic As Integer, ByVal jc As Integer) As Boolean

        If m_ron Then Return True
        If m_crig(ic).SolaLettura Then Return True
        If m_ccol(jc).SolaLettura Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Text colour depends only on the row: the row's own colour applies when UsaColoriCelle is
    ''' set, otherwise the control's ForeColor.
    ''' </summary>
    Private Function CellaColorFg(ByVal ic As Integer, ByVal jc As Integer) As System.Drawing.Color

        If m_crig(ic).UsaColoriCelle Then
            Return m_crig(ic).ColTestoCelle
        End If
        Return ForeColor
    End Function

    ''' <summary>
    ''' Background follows the same rule, using the row's ColSfondoCelle or the control's BackColor.
    ''' </summary>
    Private Function CellaColorBg(ByVal ic As Integer, ByVal jc As Integer) As System.Drawing.Color

        If m_crig(ic).UsaColoriCelle Then
            Return m_crig(ic).ColSfondoCelle
        End If
        Return BackColor
    End Function

    ''' <summary>
    ''' Turns anchor plus signed extent into ordered bounds. For example, m_csi 5 with m_sni -2
    ''' gives i0 3 and i1 5. If any bound is negative, as happens when the anchor is -1, all four
    ''' become -1, which callers treat as no selection.
    ''' </summary>
    Private Sub SelIndici(ByRef i0 As Integer, ByRef i1 As Integer, ByRef j0 As Integer, ByRef j1 As Integer)

        i0 = Min(m_csi, m_csi + m_sni)
        i1 = Max(m_csi, m_csi + m_sni)
        j0 = Min(m_csj, m_csj + m_snj)
        j1 = Max(m_csj, m_csj + m_snj)
        If i0 < 0 Or i1 < 0 Or j0 < 0 Or j1 < 0 Then
            i0 = -1
            i1 = -1
            j0 = -1
            j1 = -1
        End If
    End Sub

    ''' <summary>
    ''' An empty grid or a negative anchor clears the selection completely.
    ''' </summary>
    Private Sub SelCorreggi()

        If m_csi < 0 OrElse m_csj < 0 OrElse m_str.NumRig <= 0 OrElse m_str.NumCol <= 0 Then
            m_csi = -1
            m_csj = -1
            m_sni = 0
            m_snj = 0
            Exit Sub
        End If

        Dim i0 As Integer, i1 As Integer, j0 As Integer, j1 As Integer

        SelIndici(i0, i1, j0, j1)

        ' Clamps the ordered bounds to the grid. Min(i0, i1) handles a range lying wholly past the
        ' end: for example, m_csi 7 with m_sni 0 in 5 rows gives i0 7 and i1 4, and i0 becomes 4.
        i0 = Max(i0, 0)
        i1 = Min(i1, m_str.NumRig - 1)
        i0 = Min(i0, i1)
        j0 = Max(j0, 0)
        j1 = Min(j1, m_str.NumCol - 1)
        j0 = Min(j0, j1)

        ' The extent's direction is kept. A forward range keeps its anchor at the low end, so
        ' m_csi 2 with m_sni 3 in 4 rows becomes anchor 2 with extent 1. A backward range keeps it
        ' at the high end, so m_csi 6 with m_sni -3 in 5 rows becomes anchor 4 with extent -1.
        If m_sni >= 0 Then
            m_csi = i0
            m_sni = i1 - i0
        Else
            m_csi = i1
            m_sni = i0 - i1
        End If
        If m_snj >= 0 Then
            m_csj = j0
            m_snj = j1 - j0
        Else
            m_csj = j1
            m_snj = j0 - j1
        End If
    End Sub

#End Region

End Class
