' A user control that shows and edits one NorNTC17gen18.TabellaCap6p2pI through eighteen numeric
' boxes, one for each mix of three gamma kinds (GammaG1, GammaG2, GammaQ), two effect types
' (Favorevole, Sfavorevole) and three limit states (EQU, STR, GEO). CtrAggiorna copies the table's
' values and its SolaLettura flag into the boxes. Each box then has a pair of handlers. The
' Changing handler vetoes an edit when the table is read-only or the new value is not above zero.
' The Changed handler writes the accepted value back into the table and raises ISDatoCambiato. The
' shared m_eventoff flag is set around every refresh so that the handlers ignore the values being
' loaded.
Imports System.ComponentModel
''' <summary>
''' DefaultEvent makes ISDatoCambiato the event that the Windows Forms designer selects when the
''' control is double-clicked.
''' </summary>
<DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p2pI

    '******************************************************************************
    '*** EVENTI
    '***
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary> Tabella </summary>
    Private m_tab As NorNTC17gen18.TabellaCap6p2pI

    ''' <summary> Variabile generica per disabilitare tutti gli eventi </summary>
    Private m_eventoff As Boolean


    '******************************************************************************
    '*** PROPRIETA'
    '***

    <Browsable(False), _
         DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC17gen18.TabellaCap6p2pI
        Get
            ' Returns the same table object that the handlers write into, so a caller holding this
            ' reference sees each accepted edit at once.
            Return m_tab
        End Get
        Set(ByVal value As NorNTC17gen18.TabellaCap6p2pI)
            ' The value must not be Nothing, because CtrAggiorna reads m_tab.SolaLettura straight
            ' away.
            m_tab = value
            ' Events are switched off while the boxes are filled from the new table, so loading
            ' the values neither writes them back nor raises ISDatoCambiato.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    '******************************************************************************
    '*** METODI
    '***

    Public Sub New()
        ' Switched on before InitializeComponent, so any box event fired while the child controls
        ' are built leaves its handler at the first check, before m_tab exists.
        m_eventoff = True
        InitializeComponent()
        ' A table exists from construction onward, so CtrImposta and every handler can read m_tab
        ' without a null check.
        m_tab = New NorNTC17gen18.TabellaCap6p2pI(False)
        CtrImposta()
        ' Handlers react to user edits only once construction is finished.
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Public refresh for when the caller has changed the table itself. The control watches no
    ''' table event, so the boxes stay stale until this is called.
    ''' </summary>
    Public Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Setup step run once from the constructor; it currently does nothing more than a full
    ''' refresh.
    ''' </summary>
    Private Sub CtrImposta()

        CtrAggiorna()

    End Sub

    ''' <summary>
    ''' Pushes the whole table into the boxes. Every caller wraps it in m_eventoff = True … False,
    ''' so the value assignments below are ignored by the Changing and Changed handlers.
    ''' </summary>
    Private Sub CtrAggiorna()
        'flag di sola lettura
        c_equ_gg1f.NumReadOnly = m_tab.SolaLettura
        c_equ_gg1s.NumReadOnly = m_tab.SolaLettura
        c_equ_gg2f.NumReadOnly = m_tab.SolaLettura
        c_equ_gg2s.NumReadOnly = m_tab.SolaLettura
        c_equ_gqif.NumReadOnly = m_tab.SolaLettura
        c_equ_gqis.NumReadOnly = m_tab.SolaLettura

        ' STR row, with the same single flag.
        c_str_gg1f.NumReadOnly = m_tab.SolaLettura
        c_str_gg1s.NumReadOnly = m_tab.SolaLettura
        c_str_gg2f.NumReadOnly = m_tab.SolaLettura
        c_str_gg2s.NumReadOnly = m_tab.SolaLettura
        c_str_gqif.NumReadOnly = m_tab.SolaLettura
        c_str_gqis.NumReadOnly = m_tab.SolaLettura

        ' GEO row, with the same single flag.
        c_geo_gg1f.NumReadOnly = m_tab.SolaLettura
        c_geo_gg1s.NumReadOnly = m_tab.SolaLettura
        c_geo_gg2f.NumReadOnly = m_tab.SolaLettura
        c_geo_gg2s.NumReadOnly = m_tab.SolaLettura
        c_geo_gqif.NumReadOnly = m_tab.SolaLettura
        c_geo_gqis.NumReadOnly = m_tab.SolaLettura

        'Valori
        c_equ_gg1f.NumValore = m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.EQU)
        ' Each box gets the table entry its name encodes. For example, c_equ_gg1s shows
        ' GammaG1(Sfavorevole, EQU).
        c_equ_gg1s.NumValore = m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.EQU)
        c_equ_gg2f.NumValore = m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.EQU)
        c_equ_gg2s.NumValore = m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.EQU)
        c_equ_gqif.NumValore = m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.EQU)
        c_equ_gqis.NumValore = m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.EQU)

        ' STR row: the same three gammas in both effect types, with TipoSLU.STR.
        c_str_gg1f.NumValore = m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR)
        c_str_gg1s.NumValore = m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR)
        c_str_gg2f.NumValore = m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR)
        c_str_gg2s.NumValore = m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR)
        c_str_gqif.NumValore = m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR)
        c_str_gqis.NumValore = m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR)

        ' GEO row: the same pattern, with TipoSLU.GEO.
        c_geo_gg1f.NumValore = m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.GEO)
        c_geo_gg1s.NumValore = m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.GEO)
        c_geo_gg2f.NumValore = m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.GEO)
        c_geo_gg2s.NumValore = m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.GEO)
        c_geo_gqif.NumValore = m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.GEO)
        c_geo_gqis.NumValore = m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.GEO)
    End Sub

    '******************************************************************************
    '*** Segna Evento Dato cambiato
    '***
    Private Sub SegnalaDatoCambiato()

        ' Raises ISDatoCambiato by calling each attached handler in turn, with Me as sender and
        ' EventArgs.Empty.
        Dim h As ISDatoCambiatoEventHandler
        Dim dele As [Delegate]()

        ' ISDatoCambiatoEvent is the delegate field VB keeps for the event. It is Nothing while no
        ' handler is attached, and then nothing is raised.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub

        ' The list is taken once, so handlers run in the order they were attached. If one throws,
        ' the later ones are not called for this change.
        dele = Me.ISDatoCambiatoEvent.GetInvocationList()
        For Each h In dele
            h.Invoke(Me, EventArgs.Empty)
        Next
    End Sub


    '******************************************************************************
    '*** GESTIONE CONTROLLI
    '***

    '**** GAMMA G1
    Private Sub c_equ_gg1f_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gg1f.ISNumTextChanging
        ' During a programmatic refresh every value is let through, so table values are loaded
        ' without being vetoed.
        If m_eventoff Then Exit Sub

        ' Vetoes typing even though NumReadOnly is already set on the box. This handler never sets
        ' ConsentiModifica back to True, so a veto made earlier by the box stays in place.
        If m_tab.SolaLettura Then e.ConsentiModifica = False

        ' Only strictly positive values pass. For example, 0 and -1.5 are refused while 0.9 is
        ' accepted; either check alone is enough to refuse.
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    ''' <summary>
    ''' Writes an accepted edit of c_equ_gg1f back into GammaG1(Favorevole, EQU).
    ''' </summary>
    Private Sub c_equ_gg1f_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_equ_gg1f.ISNumTextChanged
        ' Skips the echo caused by CtrAggiorna filling the box.
        If m_eventoff Then Exit Sub
        ' A read-only table is never written, even if the box value changed by some other path.
        If m_tab.SolaLettura Then Exit Sub

        ' Comparing first means that retyping the stored value (say 1.3 over 1.3) neither rewrites
        ' the table nor raises ISDatoCambiato.
        If m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.EQU) <> c_equ_gg1f.NumValore Then
            m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.EQU) = c_equ_gg1f.NumValore
            ' Raised only after the table holds the new value, so listeners reading TabDati see
            ' it.
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_equ_gg1s_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gg1s.ISNumTextChanging
        ' Same two vetoes as the other boxes, here for GammaG1(Sfavorevole, EQU).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_equ_gg1s_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_equ_gg1s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Only a real difference between box and table is written back and reported.
        If m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.EQU) <> c_equ_gg1s.NumValore Then
            m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.EQU) = c_equ_gg1s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_geo_gg1f_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gg1f.ISNumTextChanging
        ' Same two vetoes, here for GammaG1(Favorevole, GEO).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_geo_gg1f_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_geo_gg1f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' The GEO favourable G1 entry is updated only when it differs from the box.
        If m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.GEO) <> c_geo_gg1f.NumValore Then
            m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.GEO) = c_geo_gg1f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    '***
    Private Sub c_geo_gg1s_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gg1s.ISNumTextChanging
        ' Same two vetoes, here for GammaG1(Sfavorevole, GEO).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_geo_gg1s_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_geo_gg1s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Writes back only a differing value, then notifies.
        If m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.GEO) <> c_geo_gg1s.NumValore Then
            m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.GEO) = c_geo_gg1s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_str_gg1f_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gg1f.ISNumTextChanging
        ' Same two vetoes, here for GammaG1(Favorevole, STR).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_str_gg1f_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_str_gg1f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' The STR favourable G1 entry is updated only when it differs from the box.
        If m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR) <> c_str_gg1f.NumValore Then
            m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR) = c_str_gg1f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_str_gg1s_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gg1s.ISNumTextChanging
        ' Same two vetoes, here for GammaG1(Sfavorevole, STR).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_str_gg1s_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_str_gg1s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Writes back only a differing value, then notifies.
        If m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR) <> c_str_gg1s.NumValore Then
            m_tab.GammaG1(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR) = c_str_gg1s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    '**** GAMMA G2
    Private Sub c_equ_gg2f_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gg2f.ISNumTextChanging
        ' GammaG2 boxes follow the same pattern. This one is refused while read-only or when not
        ' above zero.
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_equ_gg2f_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_equ_gg2f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Maps c_equ_gg2f to GammaG2(Favorevole, EQU); an equal value is left alone.
        If m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.EQU) <> c_equ_gg2f.NumValore Then
            m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.EQU) = c_equ_gg2f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    '***
    Private Sub c_equ_gg2s_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gg2s.ISNumTextChanging
        ' Same two vetoes, here for GammaG2(Sfavorevole, EQU).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_equ_gg2s_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_equ_gg2s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Writes back only a differing value, then notifies.
        If m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.EQU) <> c_equ_gg2s.NumValore Then
            m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.EQU) = c_equ_gg2s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_geo_gg2f_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gg2f.ISNumTextChanging
        ' Same two vetoes, here for GammaG2(Favorevole, GEO).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_geo_gg2f_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_geo_gg2f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' The GEO favourable G2 entry is updated only when it differs from the box.
        If m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.GEO) <> c_geo_gg2f.NumValore Then
            m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.GEO) = c_geo_gg2f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_geo_gg2s_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gg2s.ISNumTextChanging
        ' Same two vetoes, here for GammaG2(Sfavorevole, GEO).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_geo_gg2s_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_geo_gg2s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Writes back only a differing value, then notifies.
        If m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.GEO) <> c_geo_gg2s.NumValore Then
            m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.GEO) = c_geo_gg2s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_str_gg2f_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gg2f.ISNumTextChanging
        ' Same two vetoes, here for GammaG2(Favorevole, STR).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_str_gg2f_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_str_gg2f.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' The STR favourable G2 entry is updated only when it differs from the box.
        If m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR) <> c_str_gg2f.NumValore Then
            m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR) = c_str_gg2f.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_str_gg2s_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gg2s.ISNumTextChanging
        ' Same two vetoes, here for GammaG2(Sfavorevole, STR).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_str_gg2s_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_str_gg2s.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Writes back only a differing value, then notifies.
        If m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR) <> c_str_gg2s.NumValore Then
            m_tab.GammaG2(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR) = c_str_gg2s.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    '**** GAMMA Q
    Private Sub c_equ_gqif_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gqif.ISNumTextChanging
        ' GammaQ boxes also refuse zero and negative values and any edit while the table is
        ' read-only.
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_equ_gqif_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_equ_gqif.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Maps c_equ_gqif to GammaQ(Favorevole, EQU); an equal value is left alone.
        If m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.EQU) <> c_equ_gqif.NumValore Then
            m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.EQU) = c_equ_gqif.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub

    '***
    Private Sub c_equ_gqis_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_equ_gqis.ISNumTextChanging
        ' Same two vetoes, here for GammaQ(Sfavorevole, EQU).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub
    Private Sub c_equ_gqis_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_equ_gqis.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Writes back only a differing value, then notifies.
        If m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.EQU) <> c_equ_gqis.NumValore Then
            m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.EQU) = c_equ_gqis.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_geo_gqif_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gqif.ISNumTextChanging
        ' Same two vetoes, here for GammaQ(Favorevole, GEO).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_geo_gqif_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_geo_gqif.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' The GEO favourable Q entry is updated only when it differs from the box.
        If m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.GEO) <> c_geo_gqif.NumValore Then
            m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.GEO) = c_geo_gqif.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_geo_gqis_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_geo_gqis.ISNumTextChanging
        ' Same two vetoes, here for GammaQ(Sfavorevole, GEO).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_geo_gqis_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_geo_gqis.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Writes back only a differing value, then notifies.
        If m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.GEO) <> c_geo_gqis.NumValore Then
            m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.GEO) = c_geo_gqis.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_str_gqif_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gqif.ISNumTextChanging
        ' Same two vetoes, here for GammaQ(Favorevole, STR).
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_str_gqif_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_str_gqif.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' The STR favourable Q entry is updated only when it differs from the box.
        If m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR) <> c_str_gqif.NumValore Then
            m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Favorevole, NorNTC17gen18.TipoSLU.STR) = c_str_gqif.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub
    '***
    Private Sub c_str_gqis_ISNumTextChanging(sender As Object, e As CtrNumero.ISNumTextChangingEventArgs) Handles c_str_gqis.ISNumTextChanging
        ' Same two vetoes, here for GammaQ(Sfavorevole, STR), the last of the eighteen boxes.
        If m_eventoff Then Exit Sub

        If m_tab.SolaLettura Then e.ConsentiModifica = False

        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_str_gqis_ISNumTextChanged(sender As Object, e As System.EventArgs) Handles c_str_gqis.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub

        ' Writes back only a differing value, then raises ISDatoCambiato once for this edit.
        If m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR) <> c_str_gqis.NumValore Then
            m_tab.GammaQ(NorNTC17gen18.TipoEffetto.Sfavorevole, NorNTC17gen18.TipoSLU.STR) = c_str_gqis.NumValore
            SegnalaDatoCambiato()
        End If
    End Sub


End Class
