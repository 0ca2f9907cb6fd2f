''' <summary>
''' A dialog that hosts the c_is control: it passes the layer object, the selected layer type and
''' the parameter to show through to c_is, and closes with OK or Cancel as its result. The
''' m_eventoff flag is raised around each forwarded update, so the button handlers ignore events
''' fired in the meantime.
''' </summary>
Public Class FrmIntStrato

    ''' <summary>
    ''' Starts True and is cleared only at the end of the constructor, so events raised while
    ''' InitializeComponent and CtrImposta run are ignored.
    ''' </summary>
    Private m_eventoff As Boolean = True

    Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ' IMPOSTAZIONI
        CtrImposta()
        '------------------------------------
        m_eventoff = False
    End Sub


    Property IntStrato() As GeoIntStrato
        Get
            Return c_is.IntStrato
        End Get
        Set(ByVal value As GeoIntStrato)
            ' Raised before forwarding so handlers triggered by the control's update exit early,
            ' then lowered again.
            m_eventoff = True
            c_is.IntStrato = value
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Tipo strato selezionato (valori possibili 1,2,3,4,5)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property IntStratoSelezionato() As Integer
        Get
            Return c_is.IntStratoSelezionato
        End Get
        Set(ByVal value As Integer)
            m_eventoff = True
            c_is.IntStratoSelezionato = value
            m_eventoff = False
        End Set
    End Property

    Sub IntVisualizzaParametro(ByVal par As Geo.Parametro)
        m_eventoff = True

        c_is.IntVisualizzaParametro(par)

        m_eventoff = False
    End Sub
    Private Sub CtrImposta()

        ' aggiorna
        CtrAggiorna()
    End Sub

    ''' <summary>
    ''' Refreshes c_is; it runs once, from CtrImposta during construction.
    ''' </summary>
    Private Sub CtrAggiorna()

        c_is.IntAggiorna()

    End Sub

    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        ' Returns early while a forwarded update is in progress, so a programmatic change cannot
        ' close the dialog.
        If m_eventoff Then Exit Sub
        '------------------------------------------------------------------------------
        Me.DialogResult = System.Windows.Forms.DialogResult.OK   ' funziona anche solo con il tasto OK


        Me.Close()

    End Sub


    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Exit Sub
        '------------------------------------------------------------------------------
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
