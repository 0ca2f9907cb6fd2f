' A user control that edits one GeoIntSptFi: one checkbox per method flag, plus a numeric field
' that shows HatanakaUchida96CoeMinMax as a percentage. m_eventoff is True whenever the control
' writes its own widgets, so the child handlers return early then. When it is False, the handlers
' copy a changed widget value into m_di and raise ISDatoCambiato. CtrAggiorna is the only path
' from data to widgets, and callers wrap it in m_eventoff. IntDati exposes the same m_di that the
' handlers write to.
Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
''' The designer uses ISDatoCambiato as the default event when it generates a handler for this
''' control.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrIntSptFi
    Inherits UserControl

    '************************************************************************************************
    'Eventi esposti
    '************************************************************************************************
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    '************************************************************************************************
    'Variabili locali
    '************************************************************************************************
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' The data being edited. CtrAggiorna reads it, and the child handlers write it one member at a
    ''' time.
    ''' </summary>
    Private m_di As GeoIntSptFi

    '************************************************************************************************
    'Costruttore
    '************************************************************************************************
    Public Sub New()
        'Inizializzazione form
        InitializeComponent()

        ' m_eventoff still holds its initial True here, so any Checked or NumValore change fired
        ' while CtrImposta runs exits early in its handler.
        m_di = New GeoIntSptFi

        'Aggiorna visualizzazione
        CtrImposta()

        'Riabilita eventi
        m_eventoff = False
    End Sub

    '************************************************************************************************
    'Property pubbliche
    '************************************************************************************************
    <System.ComponentModel.BrowsableAttribute(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IntDati() As GeoIntSptFi
        Get
            ' Returns the object the UI writes into, so callers see edits here without any extra
            ' call.
            Return m_di
        End Get
        Set(ByVal value As GeoIntSptFi)
            ' CtrAggiorna reads the new value at once, so it must refer to an object. Assigning it
            ' from outside never raises ISDatoCambiato, because m_eventoff is True for the whole
            ' refresh.
            m_di = value
            'disabilita eventi
            m_eventoff = True
            'aggiorno tutti i valori del controllo
            CtrAggiorna()
            'riabilito eventi
            m_eventoff = False
        End Set
    End Property

    '************************************************************************************************
    'Metodi privati
    '************************************************************************************************
    Private Sub CtrImposta()

        ' Sets up the field as a quantity with no dimension, direct type and factor 1.0, so it
        ' shows the percentage as a plain number. Rounding follows significant figures.
        c_hu96_cmm.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        c_hu96_cmm.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        CtrAggiorna()
    End Sub
    ''' <summary>
    ''' Copies every value from m_di into the widgets. Only call it with m_eventoff True. Otherwise
    ''' the text-changed handler would compare a value that went through *100 and /100 and could
    ''' record a rounding difference as an edit.
    ''' </summary>
    Private Sub CtrAggiorna()
        c_dm71_a.Checked = m_di.DeMello71Attivo
        c_ph74_a.Checked = m_di.PeckHansonThornburn74Attivo
        c_sc75_a.Checked = m_di.Schmertmann75Attivo
        c_mi78_a.Checked = m_di.Mitchell78Attivo
        c_sj82_a.Checked = m_di.ShioiFukuniJnr82Attivo
        c_sr82_a.Checked = m_di.ShioiFukuniRbs82Attivo
        c_hu96_a.Checked = m_di.HatanakaUchida96Attivo
        ' The value is stored as a fraction and shown as a percentage: 0.25 becomes 25. The 0–100
        ' check in ISNumTextChanging is skipped here, so a stored value outside 0–1 is displayed
        ' as it is.
        c_hu96_cmm.NumValore = m_di.HatanakaUchida96CoeMinMax * 100
        ' The percentage can only be edited while the Hatanaka-Uchida method is checked.
        c_hu96_cmm.Enabled = c_hu96_a.Checked
        c_hu96_cmm_txt.Enabled = c_hu96_a.Checked
    End Sub

    '************************************************************************************************
    'Segnala evento attivando l'handler
    '************************************************************************************************
    Private Sub SegnalaDatoCambiato()
        ' Calls each subscriber in order with Me and EventArgs.Empty. If one subscriber throws,
        ' the exception propagates and the later ones are not called.
        If Not ISDatoCambiatoEvent Is Nothing Then
            For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList()
                d.Invoke(Me, EventArgs.Empty)
            Next
        End If
    End Sub

    '************************************************************************************************
    'Eventi figli
    '************************************************************************************************

    Private Sub c_dm71_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_dm71_a.CheckedChanged
        'Esce se è in corso un'assegnazione a tutto il form
        If m_eventoff Then Exit Sub
        ' Writes and notifies only on a real change. Without this test, re-checking a box to its
        ' current state would still raise ISDatoCambiato.
        If m_di.DeMello71Attivo <> c_dm71_a.Checked Then
            m_di.DeMello71Attivo = c_dm71_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub


    Private Sub c_ph74_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ph74_a.CheckedChanged
        'Esce se è in corso un'assegnazione a tutto il form
        If m_eventoff Then Exit Sub
        If m_di.PeckHansonThornburn74Attivo <> c_ph74_a.Checked Then
            m_di.PeckHansonThornburn74Attivo = c_ph74_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_sc75_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sc75_a.CheckedChanged
        'Esce se è in corso un'assegnazione a tutto il form
        If m_eventoff Then Exit Sub
        If m_di.Schmertmann75Attivo <> c_sc75_a.Checked Then
            m_di.Schmertmann75Attivo = c_sc75_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_mi78_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_mi78_a.CheckedChanged
        'Esce se è in corso un'assegnazione a tutto il form
        If m_eventoff Then Exit Sub
        If m_di.Mitchell78Attivo <> c_mi78_a.Checked Then
            m_di.Mitchell78Attivo = c_mi78_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_sj82_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sj82_a.CheckedChanged
        'Esce se è in corso un'assegnazione a tutto il form
        If m_eventoff Then Exit Sub
        If m_di.ShioiFukuniJnr82Attivo <> c_sj82_a.Checked Then
            m_di.ShioiFukuniJnr82Attivo = c_sj82_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

 
    Private Sub c_sr82_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_sr82_a.CheckedChanged
        'Esce se è in corso un'assegnazione a tutto il form
        If m_eventoff Then Exit Sub
        If m_di.ShioiFukuniRbs82Attivo <> c_sr82_a.Checked Then
            m_di.ShioiFukuniRbs82Attivo = c_sr82_a.Checked
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_hu96_a_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_hu96_a.CheckedChanged
        'Esce se è in corso un'assegnazione a tutto il form
        If m_eventoff Then Exit Sub
        ' Unlike the other flags, this one also controls whether the percentage widgets are
        ' enabled. So the whole control is refreshed under m_eventoff before notifying.
        If m_di.HatanakaUchida96Attivo <> c_hu96_a.Checked Then
            m_di.HatanakaUchida96Attivo = c_hu96_a.Checked
            'Aggiorna visualizzazione
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
            'Segnala dato cambiato
            SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_hu96_cmm_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_hu96_cmm.ISNumTextChanging
        If m_eventoff Then Exit Sub
        ' Rejects edits outside 0–100 percent, that is fractions 0–1. Both 0 and 100 pass, while
        ' 100.5 or -1 are refused before the text changes.
        If e.ValoreNuovo < 0 OrElse e.ValoreNuovo > 100 Then
            e.ConsentiModifica = False
        End If
    End Sub

    Private Sub c_hu96_cmm_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_hu96_cmm.ISNumTextChanged
        'Esce se è in corso un'assegnazione a tutto il form
        If m_eventoff Then Exit Sub
        ' Converts back to a fraction, so 35 is stored as 0.35. The event is raised only when that
        ' differs from the stored value.
        If m_di.HatanakaUchida96CoeMinMax <> c_hu96_cmm.NumValore / 100 Then
            m_di.HatanakaUchida96CoeMinMax = c_hu96_cmm.NumValore / 100
            SegnalaDatoCambiato()
        End If
    End Sub

End Class
