' A WinForms user control that shows and edits a table of values for two material columns, M1 and
' M2, held in a NorNTC17gen18.TabellaCap6p2pII object, with five numeric fields per column.
' CtrAggiorna copies the table's values and its SolaLettura flag into all ten fields. For each
' field, the changing handler vetoes non-positive values or any edit on a read-only table, and the
' changed handler writes the new value back to the table and raises ISDatoCambiato. All handlers
' share m_eventoff, which is True while the control fills its own fields, so that programmatic
' updates are neither written back nor reported as user edits.
#Region " Namespace e Imports "

Imports NorNTC17gen18

#End Region

''' <summary>
''' Makes ISDatoCambiato the event the designer wires up when the control is double-clicked.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrNorNTC17gen18TabCap6p2pII : Inherits System.Windows.Forms.UserControl

#Region " Eventi "

    ''' <summary>
    ''' Raised only after a user edit has actually changed a value in the table, never when the
    ''' fields are refreshed through TabDati or TabAggiorna.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Dichiarazioni "
    '
    Private m_eventoff As Boolean = True
    '
    Private m_tab As NorNTC17gen18.TabellaCap6p2pII
    '
#End Region

#Region " Costruttori "

    ''' <summary>
    ''' m_eventoff starts True, so CtrImposta can fill the fields without the handlers writing back;
    ''' it is cleared only as the last step.
    ''' </summary>
    Public Sub New()

        ' Inizializza la finestra
        InitializeComponent()
        '
        ' Crea la tabella
        m_tab = New NorNTC17gen18.TabellaCap6p2pII(False)
        '
        ' Imposta il Controllo
        CtrImposta()
        '
        m_eventoff = False
        '
    End Sub

#End Region

#Region " Interfaccia "

    ''' <summary>
    ''' Hidden from the designer and not serialized, because the table is an object supplied at run
    ''' time rather than a design-time setting.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TabDati() As NorNTC17gen18.TabellaCap6p2pII
        Get
            Return m_tab
        End Get
        Set(ByVal value As NorNTC17gen18.TabellaCap6p2pII)
            ' The control keeps this reference and its handlers write user edits into the given
            ' table object.
            m_tab = value
            ' Suppresses the field handlers while CtrAggiorna pushes the new table's values into
            ' the fields.
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Call after the table's values or its SolaLettura flag have been changed from outside,
    ''' because nothing else makes the fields re-read the table.
    ''' </summary>
    Public Sub TabAggiorna()
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

#End Region

#Region " Subroutine "

    Private Sub CtrImposta()

        ' Setup consists only of the first refresh from the table created in the constructor.
        CtrAggiorna()

    End Sub

    ''' <summary>
    ''' Reads every shown value from m_tab, so m_tab must be set before this runs. Callers keep
    ''' m_eventoff True around it.
    ''' </summary>
    Private Sub CtrAggiorna()

        ' Aggiorna le grandezze
        c_m1_gfi.NumReadOnly = m_tab.SolaLettura
        ' Each field takes the table's SolaLettura flag, so a read-only table locks all ten fields
        ' together.
        c_m1_gcoe.NumReadOnly = m_tab.SolaLettura
        c_m1_gsu.NumReadOnly = m_tab.SolaLettura
        c_m1_gqu.NumReadOnly = m_tab.SolaLettura
        c_m1_ggt.NumReadOnly = m_tab.SolaLettura
        c_m2_gfi.NumReadOnly = m_tab.SolaLettura
        c_m2_gcoe.NumReadOnly = m_tab.SolaLettura
        c_m2_gsu.NumReadOnly = m_tab.SolaLettura
        c_m2_gqu.NumReadOnly = m_tab.SolaLettura
        c_m2_ggt.NumReadOnly = m_tab.SolaLettura

        ' This field uses the table's default indexer for the column, while the other four fields
        ' use the named properties GammaCoe, GammaSu, GammaQu and GammaGt.
        c_m1_gfi.NumValore = m_tab(NorNTC17gen18.ColonnaMateriale.M1)
        c_m1_gcoe.NumValore = m_tab.GammaCoe(NorNTC17gen18.ColonnaMateriale.M1)
        c_m1_gsu.NumValore = m_tab.GammaSu(NorNTC17gen18.ColonnaMateriale.M1)
        c_m1_gqu.NumValore = m_tab.GammaQu(NorNTC17gen18.ColonnaMateriale.M1)
        c_m1_ggt.NumValore = m_tab.GammaGt(NorNTC17gen18.ColonnaMateriale.M1)

        ' The M2 fields mirror the M1 fields with the same five values, read for column M2.
        c_m2_gfi.NumValore = m_tab(NorNTC17gen18.ColonnaMateriale.M2)
        c_m2_gcoe.NumValore = m_tab.GammaCoe(NorNTC17gen18.ColonnaMateriale.M2)
        c_m2_gsu.NumValore = m_tab.GammaSu(NorNTC17gen18.ColonnaMateriale.M2)
        c_m2_gqu.NumValore = m_tab.GammaQu(NorNTC17gen18.ColonnaMateriale.M2)
        c_m2_ggt.NumValore = m_tab.GammaGt(NorNTC17gen18.ColonnaMateriale.M2)

    End Sub

    Private Sub SegnalaDatoCambiato()
      ' ISDatoCambiatoEvent is the delegate field Visual Basic generates for the event. It is
      ' Nothing when no handler is attached.
      If ISDatoCambiatoEvent Is Nothing Then Exit Sub
      ' Calls each subscribed handler in turn, with the control as sender and EventArgs.Empty.
      For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
        d.Invoke(Me, System.EventArgs.Empty)
      Next
    End Sub

#End Region

#Region " Controlli "
  '
  ' Controllo Fi
  '
  Private Sub c_m1_gfi_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_gfi.ISNumTextChanging

    ' Lets programmatic refreshes through without any check.
    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    ' Typing 0 or -1.5 clears ConsentiModifica, so only values strictly greater than zero are
    ' accepted. Neither check ever sets the flag back to True, so a veto from the read-only test
    ' still holds.
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub
  Private Sub c_m1_gfi_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m1_gfi.ISNumTextChanged

    ' Skips changes caused by CtrAggiorna, so a refresh never echoes back into the table or raises
    ' ISDatoCambiato.
    If m_eventoff Then Exit Sub
    ' A read-only table is never written, even if the field's value did change.
    If m_tab.SolaLettura Then Exit Sub
    ' Writes only when the value differs. If the table holds 1.25 and the field is re-entered as
    ' 1.25, nothing is stored and no event is raised.
    If m_tab(NorNTC17gen18.ColonnaMateriale.M1) <> c_m1_gfi.NumValore Then
      m_tab(NorNTC17gen18.ColonnaMateriale.M1) = c_m1_gfi.NumValore
      SegnalaDatoCambiato()
    End If

  End Sub
  ''
  '' Controllo Coe
  ''
  Private Sub c_m1_gcoe_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_gcoe.ISNumTextChanging

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub
  Private Sub c_m1_gcoe_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m1_gcoe.ISNumTextChanged

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then Exit Sub
    ' Same compare-then-write step as the first field, applied to GammaCoe of column M1.
    If m_tab.GammaCoe(NorNTC17gen18.ColonnaMateriale.M1) <> c_m1_gcoe.NumValore Then
      m_tab.GammaCoe(NorNTC17gen18.ColonnaMateriale.M1) = c_m1_gcoe.NumValore
      SegnalaDatoCambiato()
    End If

  End Sub
  ''
  '' Controllo Su
  ''
  Private Sub c_m1_gsu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_gsu.ISNumTextChanging

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub
  Private Sub c_m1_gsu_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m1_gsu.ISNumTextChanged

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then Exit Sub
    ' Writes GammaSu of column M1 and notifies only on a real difference.
    If m_tab.GammaSu(NorNTC17gen18.ColonnaMateriale.M1) <> c_m1_gsu.NumValore Then
      m_tab.GammaSu(NorNTC17gen18.ColonnaMateriale.M1) = c_m1_gsu.NumValore
      SegnalaDatoCambiato()
    End If

  End Sub
  ''
  '' Controllo Qu
  ''
  Private Sub c_m1_gqu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_gqu.ISNumTextChanging

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub
  Private Sub c_m1_gqu_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m1_gqu.ISNumTextChanged

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then Exit Sub
    ' Writes GammaQu of column M1 and notifies only on a real difference.
    If m_tab.GammaQu(NorNTC17gen18.ColonnaMateriale.M1) <> c_m1_gqu.NumValore Then
      m_tab.GammaQu(NorNTC17gen18.ColonnaMateriale.M1) = c_m1_gqu.NumValore
      SegnalaDatoCambiato()
    End If

  End Sub
  ''
  'Controllo Mat Gt
  ''
  Private Sub c_m1_ggt_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m1_ggt.ISNumTextChanging

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub

  Private Sub c_m1_ggt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m1_ggt.ISNumTextChanged

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then Exit Sub
    ' Writes GammaGt of column M1 and notifies only on a real difference.
    If m_tab.GammaGt(NorNTC17gen18.ColonnaMateriale.M1) <> c_m1_ggt.NumValore Then
      m_tab.GammaGt(NorNTC17gen18.ColonnaMateriale.M1) = c_m1_ggt.NumValore
      SegnalaDatoCambiato()
    End If

  End Sub
  '
  ' Controllo Fi
  '
  Private Sub c_m2_gfi_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_gfi.ISNumTextChanging

    ' The column M2 fields follow the same rules as M1: vetoes only when read-only or when the
    ' value is not positive.
    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub
  Private Sub c_m2_gfi_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m2_gfi.ISNumTextChanged

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then Exit Sub
    ' Writes through the default indexer for column M2, mirroring the M1 field above.
    If m_tab(NorNTC17gen18.ColonnaMateriale.M2) <> c_m2_gfi.NumValore Then
      m_tab(NorNTC17gen18.ColonnaMateriale.M2) = c_m2_gfi.NumValore
      SegnalaDatoCambiato()
    End If

  End Sub
  ''
  '' Controllo Coe
  ''
  Private Sub c_m2_gcoe_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_gcoe.ISNumTextChanging

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub
  Private Sub c_m2_gcoe_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m2_gcoe.ISNumTextChanged

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then Exit Sub
    ' Writes GammaCoe of column M2 and notifies only on a real difference.
    If m_tab.GammaCoe(NorNTC17gen18.ColonnaMateriale.M2) <> c_m2_gcoe.NumValore Then
      m_tab.GammaCoe(NorNTC17gen18.ColonnaMateriale.M2) = c_m2_gcoe.NumValore
      SegnalaDatoCambiato()
    End If

  End Sub
  ''
  '' Controllo Su
  ''
  Private Sub c_m2_gsu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_gsu.ISNumTextChanging

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub
  Private Sub c_m2_gsu_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m2_gsu.ISNumTextChanged

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then Exit Sub
    ' Writes GammaSu of column M2 and notifies only on a real difference.
    If m_tab.GammaSu(NorNTC17gen18.ColonnaMateriale.M2) <> c_m2_gsu.NumValore Then
      m_tab.GammaSu(NorNTC17gen18.ColonnaMateriale.M2) = c_m2_gsu.NumValore
      SegnalaDatoCambiato()
    End If

  End Sub
  ''
  '' Controllo Qu
  ''
  Private Sub c_m2_gqu_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_gqu.ISNumTextChanging

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub
  Private Sub c_m2_gqu_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m2_gqu.ISNumTextChanged

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then Exit Sub
    ' Writes GammaQu of column M2 and notifies only on a real difference.
    If m_tab.GammaQu(NorNTC17gen18.ColonnaMateriale.M2) <> c_m2_gqu.NumValore Then
      m_tab.GammaQu(NorNTC17gen18.ColonnaMateriale.M2) = c_m2_gqu.NumValore
      SegnalaDatoCambiato()
    End If

  End Sub
  ''
  'Controllo Mat Gt
  ''
  Private Sub c_m2_ggt_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_m2_ggt.ISNumTextChanging

    ' Final field, with the same veto rules as the others: a read-only table or a value of zero or
    ' less blocks the edit.
    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then e.ConsentiModifica = False
    If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False

  End Sub

  Private Sub c_m2_ggt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m2_ggt.ISNumTextChanged

    If m_eventoff Then Exit Sub
    If m_tab.SolaLettura Then Exit Sub
    ' Writes GammaGt of column M2 and then notifies subscribers through SegnalaDatoCambiato, only
    ' when the stored value differs.
    If m_tab.GammaGt(NorNTC17gen18.ColonnaMateriale.M2) <> c_m2_ggt.NumValore Then
      m_tab.GammaGt(NorNTC17gen18.ColonnaMateriale.M2) = c_m2_ggt.NumValore
      SegnalaDatoCambiato()
    End If
  End Sub
#End Region

End Class
