''' <summary>
''' Editor of a set of parameters (a PrmParametri, edited in place through AppCtrParametri) with
''' OK and Annulla and a check box that asks to save the set in the custom folder as well.
''' CodiceLingua "en" gives English texts.
''' </summary>
Public Class EstFrmParametri
    Inherits Form

    Private ReadOnly c_par As New AppCtrParametri()
    Private ReadOnly c_salva As New CheckBox()
    Private ReadOnly c_ok As New Button()
    Private ReadOnly c_ann As New Button()
    Private ReadOnly c_bas As New Panel()
    Private m_cl As String = String.Empty

    Public Sub New()
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(560, 420)
        c_bas.Dock = DockStyle.Bottom
        ' Full width before the buttons are placed: their right anchor keeps the distance to the
        ' panel's right edge as it is now.
        c_bas.Size = New Size(560, 36)
        c_salva.SetBounds(8, 8, 300, 22)
        c_ok.SetBounds(376, 6, 84, 26)
        c_ann.SetBounds(468, 6, 84, 26)
        c_ok.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        c_ann.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        c_ok.DialogResult = DialogResult.OK
        c_ann.DialogResult = DialogResult.Cancel
        c_bas.Controls.AddRange(New Control() {c_salva, c_ok, c_ann})
        c_par.Dock = DockStyle.Fill
        Controls.Add(c_par)
        Controls.Add(c_bas)
        AcceptButton = c_ok
        CancelButton = c_ann
        ImpostaTesti()
    End Sub

    Public Property CodiceLingua() As String
        Get
            Return m_cl
        End Get
        Set(ByVal value As String)
            m_cl = value
            ImpostaTesti()
        End Set
    End Property

    ''' <summary>The parameters shown; they are changed in place.</summary>
    Public Property InfoParametri() As PrmParametri
        Get
            Return c_par.Parametri
        End Get
        Set(ByVal value As PrmParametri)
            c_par.Parametri = value
        End Set
    End Property

    Public Property InfoTitolo() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    ''' <summary>True when the user asked to save the parameters in the custom folder.</summary>
    Public ReadOnly Property InfoSalvaInCustom() As Boolean
        Get
            Return c_salva.Checked
        End Get
    End Property

    Private Sub ImpostaTesti()
        If String.Compare(m_cl, "en", True) = 0 Then
            c_salva.Text = "Save as the program's defaults"
            c_ann.Text = "Cancel"
        Else
            c_salva.Text = "Salva come predefiniti del programma"
            c_ann.Text = "Annulla"
        End If
        c_ok.Text = "OK"
    End Sub

End Class
