Imports PBase
Imports NorNTC17gen18

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> Partial Public Class CtrNorNTC17gen18TabCap6p6pI
    Inherits System.Windows.Forms.UserControl

#Region " Definizione Eventi Controllo "

    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region " Definizione Membri "

    ''' <summary>
    ''' Starts True so that filling the fields during construction raises no validation and no
    ''' ISDatoCambiato; the constructor clears it only after CtrImposta.
    ''' </summary>
    Private m_eventoff As Boolean = True

    ' Dati
    Private m_tab As NorNTC17gen18.TabellaCap6p6pI 'Tabella dei dati inseriti

#End Region

#Region " Costruttori "

    Public Sub New()

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        m_tab = New NorNTC17gen18.TabellaCap6p6pI(False) 'Creazione oggetto TAblleCap
        CtrImposta()
        m_eventoff = False

    End Sub

#End Region

#Region " Dichiarazioni Proprietà "

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property TabDati() As NorNTC17gen18.TabellaCap6p6pI
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC17gen18.TabellaCap6p6pI)
            m_tab = value
            ' Writing NumValore fires the change handlers, so they are muted while the table's
            ' values are copied in. Otherwise the copy would be written back and reported as a
            ' user edit.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Call after changing the table from outside to redraw the fields without raising
    ''' ISDatoCambiato.
    ''' </summary>
    Public Sub TabAggiorna()

        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
#End Region
#Region "Macro procedura AggiornaControllo"
    Private Sub CtrImposta()
        CtrAggiorna()
    End Sub

    'procedura aggiornamento del controllo
    Private Sub CtrAggiorna()
        ' Imposto proprietà su controlli derivati
        ' Utilizzar: m_eventoff = True/False per impostare modo manuale o automatico
        ' Rileggo dati da derivare e rappresentazione grafica
        c_r3_rt.NumReadOnly = m_tab.SolaLettura
        c_r3_rp.NumReadOnly = m_tab.SolaLettura
        c_r3_rt.NumValore = m_tab.GammaTem
        c_r3_rp.NumValore = m_tab.GammaPer
    End Sub

#End Region

#Region "Macro procedura Segnala Dato cambiato"

    Private Sub SegnalaDatoCambiato()

        ' With no subscriber the event field is Nothing, so there is nothing to invoke.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        Dim d As ISDatoCambiatoEventHandler
        For Each d In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, System.EventArgs.Empty)
        Next

    End Sub
#End Region

#Region "Macro procedura  che gestisce evento su cella"

    ' Gestione degli Eventi dei Controlli
    '-------------------------------------------------------------------------------
    Private Sub c_r3_rt_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_rt.ISNumTextChanging
        ' Gestione della validità del dato da parte del controllo
        If m_eventoff Then Exit Sub
        ' A read-only table refuses every edit, and values of zero or below are refused too, so
        ' both factors stay strictly positive.
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_r3_rt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_rt.ISNumTextChanged
        ' Gestione del dato cambiato da parte dell'utente
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        ' Only a real difference is stored and reported, so retyping the same value raises no
        ' event.
        If m_tab.GammaTem <> c_r3_rt.NumValore Then
            m_tab.GammaTem = c_r3_rt.NumValore
            Me.SegnalaDatoCambiato()
        End If
    End Sub

    Private Sub c_r3_rp_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_r3_rp.ISNumTextChanging
        ' Gestione della validità del dato da parte del controllo
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then e.ConsentiModifica = False
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub

    Private Sub c_r3_rp_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_r3_rp.ISNumTextChanged
        ' Gestione del dato cambiato da parte dell'utente
        If m_eventoff Then Exit Sub
        If m_tab.SolaLettura Then Exit Sub
        If m_tab.GammaPer <> c_r3_rp.NumValore Then
            m_tab.GammaPer = c_r3_rp.NumValore
            Me.SegnalaDatoCambiato()
        End If
    End Sub

#End Region

End Class
