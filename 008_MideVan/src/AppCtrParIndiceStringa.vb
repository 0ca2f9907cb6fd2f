' Edits a parameter whose value is an index into a list of strings, through a drop-down list the
' user cannot type into. CtrAggiorna loads the list from the parameter, reloading it only when it
' differs, and selects the stored index. Choosing an entry writes its index back. The inherited
' m_eventoff flag keeps the selection set during a refresh from being written back.
Imports System.Windows.Forms

Public Class AppCtrParIndiceStringa
    Inherits AppCtrParametro

    '*****************************************************************************
    ' Sviluppo dei membri privati
    '*****************************************************************************
    Private c_cbx As ComboBox

    Public Sub New()
        InitializeComponent()
        c_cbx = Nothing
        CtrCrea()
        CtrAggiorna()
    End Sub

    '*****************************************************************************
    ' Gestori dei membri privati
    '*****************************************************************************
    Private Function RecuperaStringhe() As String()
        ' With no parameter an empty array is returned rather than Nothing.
        Dim ppp As PrmParIndiceStringa = Me.Parametro
        If ppp Is Nothing Then
            Return New String() {}
        Else
            Return ppp.InsiemeStringhe
        End If
    End Function
    ''' <summary>
    ''' The lists differ if their counts differ or if any position holds different text, compared
    ''' ordinally and in order, so a reordered list counts as different.
    ''' </summary>
    Private Function ElementiDiversi(ByVal l As String()) As Boolean
        If c_cbx.Items.Count <> l.Length Then Return True
        For i As Integer = 0 To l.Length - 1
            If Not String.Equals(CStr(c_cbx.Items(i)), l(i)) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' The stored value becomes SelectedIndex in CtrAggiorna, so it has to be -1 or a position in
    ''' the list just loaded.
    ''' </summary>
    Private Function RecuperaValore() As Integer
        Return Convert.ToInt32(Me.Parametro.ValoreParametro)
    End Function
    Private Sub ImpostaValore(ByVal i As Integer)
        '*****************************************************************************
        ' Impostazione valore parametro
        '*****************************************************************************
        '*****************************************************************************
        ' Impostazione OGGETTO (valore) come VALORE PARAMETRO
        '*****************************************************************************
        Me.Parametro.ValoreParametro = i
    End Sub

    '*****************************************************************************
    ' Gestione notifiche W.F.
    '*****************************************************************************
    Private Sub CtrCrea()
        ' The combo is built once, so its handler is attached once. The drop-down is at least 100
        ' pixels wide and otherwise three times the panel width: a 60-pixel panel gives 180, a
        ' 20-pixel panel gives 100.
        If c_cbx Is Nothing Then
            c_pan.SuspendLayout()
            c_cbx = New ComboBox
            c_cbx.DropDownStyle = ComboBoxStyle.DropDownList
            c_cbx.DropDownWidth = Math.Max(100, 3 * Me.c_pan.Width)
            c_cbx.Name = "c_cbx"
            c_cbx.Location = New System.Drawing.Point(0, 0)
            c_cbx.Size = New System.Drawing.Size(c_pan.Width, 20)
            AddHandler c_cbx.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            c_pan.Controls.Add(c_cbx)
            c_pan.ResumeLayout(False)
        End If
    End Sub
    ''' <summary>
    ''' Stores the chosen position; any exception from the assignment is shown in c_des in place of
    ''' the description.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_eventoff Then Return
        c_des.Text = Parametro.Descrizione
        Try
            Dim i As Integer = DirectCast(sender, ComboBox).SelectedIndex
            ImpostaValore(i)
        Catch ex As Exception
            c_des.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Setting SelectedIndex raises SelectedIndexChanged, which the m_eventoff guard ignores here.
    ''' With no parameter the selection is cleared with -1 and the combo is disabled.
    ''' </summary>
    Protected Overrides Sub CtrAggiorna()
        MyBase.CtrAggiorna()
        m_eventoff = True
        CtrCrea()
        If Parametro IsNot Nothing Then
            c_des.Text = Parametro.Descrizione
            Dim l As String() = RecuperaStringhe()
            ' Items are reloaded only when their count or texts differ from the parameter's list.
            If ElementiDiversi(l) Then
                c_cbx.BeginUpdate()
                c_cbx.Items.Clear()
                c_cbx.Items.AddRange(l)
                c_cbx.EndUpdate()
            End If
            c_cbx.SelectedIndex = RecuperaValore()
            c_cbx.FlatStyle = System.Windows.Forms.FlatStyle.System
            c_cbx.Enabled = True
        Else
            c_cbx.SelectedIndex = -1
            c_cbx.Enabled = False
        End If
        m_eventoff = False
    End Sub
    Protected Overrides Function CtrAltezzaIdeale() As Integer
        If c_cbx Is Nothing Then
            Return c_pan.Height
        Else
            Return c_cbx.Height
        End If
    End Function

End Class
