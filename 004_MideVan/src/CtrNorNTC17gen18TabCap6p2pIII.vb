' A user control that shows and edits six factors held in one TabellaCap6p2pIII object: G1, G2 and
' Q, each in a favourable and an unfavourable form. CtrAggiorna copies the table into six numeric
' fields. Each field then has two handlers. The Changing handler can veto a typed value. The
' Changed handler writes an accepted value back into the table and raises ISDatoCambiato. The
' shared flag m_eventoff is set to True around every refresh done by code, so those six handlers
' ignore field changes caused by loading values.
Imports System.Xml.Serialization
Imports MideVan.UMis
Imports MideVan.Principale
Imports MideVan.DBGeotec

''' <summary>
''' Makes ISDatoCambiato the event the designer wires by default for this control.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p2pIII

    ' **********************************************************************
    '  EVENTI (PUBBLICI) DEL CONTROLLO
    ' **********************************************************************

    ''' <summary>
    ''' Evento generato quando il dato del controllo viene cambiato.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)


    ' **********************************************************************
    '  DICHIARAZIONI LOCALI (PRIVATE) AL CONTROLLO
    ' **********************************************************************

    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' The table being edited; every handler reads and writes it directly, so replacing it through
    ''' TabDati redirects all later edits.
    ''' </summary>
    Private m_tab As NorNTC17gen18.TabellaCap6p2pIII

    ''' <summary>
    ''' The order matters: the table must exist before CtrImposta reads it, and m_eventoff starts as
    ''' True so the initial fill raises no change events.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The False argument is passed through unchanged; the control itself only relies on the
        ' SolaLettura flag and the indexed values.
        m_tab = New NorNTC17gen18.TabellaCap6p2pIII(False)
        CtrImposta()
        ' Only from here do user edits in the fields reach the table.
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Accede ai valori numerici del controllo, sotto forma di oggetto Tabella.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC17gen18.TabellaCap6p2pIII
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC17gen18.TabellaCap6p2pIII)
            ' Swapping the table refreshes the fields but never raises ISDatoCambiato, because the
            ' refresh runs with events suppressed.
            m_tab = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Provvede l'aggiornamento del controllo con i valori attuali della tabella.
    ''' </summary>
    Public Sub TabAggiorna()
        ' Call this after the current table was changed elsewhere; like the TabDati setter, it
        ' reloads the fields without reporting a change.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Imposta il controllo nello stato iniziale, prima di essere utilizzato.
    ''' </summary>
    Private Sub CtrImposta()
        ' Riempie il controllo coi dati della Tabella
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Esegue l'aggiornamento dei valori numerici rappresentati nel controllo, rispetto allo stato dell'oggetto Tabella.
    ''' </summary>
    Private Sub CtrAggiorna()
        ' Read-only state is pushed to the fields before the values, so all six fields follow the
        ' table's SolaLettura flag.
        c_upl_gg1f.NumReadOnly = m_tab.SolaLettura
        c_upl_gg1s.NumReadOnly = m_tab.SolaLettura
        c_upl_gg2f.NumReadOnly = m_tab.SolaLettura
        c_upl_gg2s.NumReadOnly = m_tab.SolaLettura
        c_upl_gqif.NumReadOnly = m_tab.SolaLettura
        c_upl_gqis.NumReadOnly = m_tab.SolaLettura
        ' The G1 pair comes from the table's default indexed property, while G2 and Q use the
        ' named GammaG2 and GammaQ properties.
        c_upl_gg1f.NumValore = m_tab(NorNTC17gen18.TipoEffetto.Favorevole)
        c_upl_gg1s.NumValore = m_tab(NorNTC17gen18.TipoEffetto.Sfavorevole)
        c_upl_gg2f.NumValore = m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole)
        c_upl_gg2s.NumValore = m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole)
        c_upl_gqif.NumValore = m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole)
        c_upl_gqis.NumValore = m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole)
    End Sub

    ''' <summary>
    ''' Provoca la gestione dell'evento ISDatoCambiato
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the hidden delegate field Visual Basic creates for the event; it
        ' is Nothing when no handler is attached.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim fn As ISDatoCambiatoEventHandler
        ' Each subscriber is called in turn with this control as sender; if one throws, the ones
        ' after it are not called.
        For Each fn In ISDatoCambiatoEvent.GetInvocationList()
            fn.Invoke(Me, System.EventArgs.Empty)
        Next fn
    End Sub


    ' GAMMA G1 VALORI FAVOREVOLE E SFAVOREVOLE

    Private Sub c_upl_gg1f_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gg1f.ISNumTextChanging
        ' Setting ConsentiModifica only to False means vetoes add up: a read-only table blocks the
        ' edit even when the value is positive.
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        ' Only strictly positive factors pass, so 1.3 is accepted while 0 or -1.35 is refused.
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub

    ''' <summary>
    ''' Runs after an edit is accepted; it writes to the table and notifies only on a real
    ''' difference.
    ''' </summary>
    Private Sub c_upl_gg1f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gg1f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        ' Comparing first avoids a spurious event: retyping an unchanged 1.3 leaves the table
        ' untouched and raises nothing.
        If m_tab(NorNTC17gen18.TipoEffetto.Favorevole) <> c_upl_gg1f.NumValore Then
            m_tab(NorNTC17gen18.TipoEffetto.Favorevole) = c_upl_gg1f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    ''' <summary>
    ''' Same veto rules as the favourable G1 field: read-only table or value not above zero.
    ''' </summary>
    Private Sub c_upl_gg1s_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gg1s.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the unfavourable G1 value back only when it differs from the table.
    ''' </summary>
    Private Sub c_upl_gg1s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gg1s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab(NorNTC17gen18.TipoEffetto.Sfavorevole) <> c_upl_gg1s.NumValore Then
            m_tab(NorNTC17gen18.TipoEffetto.Sfavorevole) = c_upl_gg1s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub


    ' GAMMA G2 VALORI FAVOREVOLE E SFAVOREVOLE
    Private Sub c_upl_gg2f_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gg2f.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the favourable G2 value back only when it differs from the table.
    ''' </summary>
    Private Sub c_upl_gg2f_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gg2f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole) <> c_upl_gg2f.NumValore Then
            m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole) = c_upl_gg2f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_upl_gg2s_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gg2s.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the unfavourable G2 value back only when it differs from the table.
    ''' </summary>
    Private Sub c_upl_gg2s_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gg2s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole) <> c_upl_gg2s.NumValore Then
            m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole) = c_upl_gg2s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub


    ' GAMMA Q VALORI FAVOREVOLE E SFAVOREVOLE
    Private Sub c_upl_gqif_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gqif.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the favourable Q value back only when it differs from the table.
    ''' </summary>
    Private Sub c_upl_gqif_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gqif.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole) <> c_upl_gqif.NumValore Then
            m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole) = c_upl_gqif.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_upl_gqis_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_upl_gqis.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the unfavourable Q value back only when it differs from the table; this is the last
    ''' of the six paired handlers.
    ''' </summary>
    Private Sub c_upl_gqis_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_upl_gqis.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole) <> c_upl_gqis.NumValore Then
            m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole) = c_upl_gqis.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

End Class
