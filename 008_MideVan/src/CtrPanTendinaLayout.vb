Imports System.Windows.Forms.Layout

''' <summary>
''' <para>
''' Layout di default per un controllo <see cref="CtrPanTendina" />.
''' Imposta in modo opportuno il posizionamento dei figli diretti.
''' </para>
''' <para>
''' Se il contenitore ha un solo figlio con la proprietà <see cref="Control.Dock" />
''' impostata, questo viene adattato all'area del contenitore; in caso contrario i
''' figli posizionati sopra l'area dei controlli vengono spostati sotto la barra del titolo.
''' </para>
''' </summary>
Friend Class CtrPanTendinaLayout
    Inherits LayoutEngine

    ' Layout usato per l'auto-layout.
    Private Shared m_pred As CtrPanTendinaLayout

    ''' <summary>
    ''' Restituisce il layout predefinito.
    ''' </summary>
    Friend Shared ReadOnly Property Predefinito() As CtrPanTendinaLayout
        Get
            Return m_pred
        End Get
    End Property

#Region "Metodi del costruttore"
    ''' <summary>
    ''' Crea e inizializza una nuova istanza dell'oggetto <see cref="CtrPanTendinaLayout" />.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Crea e inizializza una nuova istanza dell'oggetto <see cref="CtrPanTendinaLayout" />.
    ''' </summary>
    Shared Sub New()
        ' The shared engine is created once, before first use.
        m_pred = New CtrPanTendinaLayout
    End Sub
#End Region

#Region "Metodi pubblici"
    ''' <summary>
    ''' <para>
    ''' Dispone gli elementi del controllo nel contenitore indicato.
    ''' </para>
    ''' </summary>
    ''' <param name="cnt">
    ''' Contenitore del quale effettuare il layout.
    ''' </param>
    ''' <param name="e">
    ''' Argomenti dell'evento.
    ''' </param>
    ''' <returns>
    ''' Vero se il layout del contenitore provoca il ritorno delle dimensioni
    ''' del contenitore, falso in caso contrario.
    ''' </returns>
    Public Overrides Function Layout(ByVal cnt As Object, ByVal e As LayoutEventArgs) As Boolean
        ' Effettua il layout dei figli del controllo.
        Dim ctr As Control = DirectCast(cnt, Control)
        ' The panel's DisplayRectangle already excludes the title bar, so positions here start
        ' below it.
        Dim cr As Rectangle = ctr.DisplayRectangle

        ' Dock is applied only to a single docked child. With no children or several, Dock is
        ' ignored and only their vertical position is corrected.
        If (ctr.Controls.Count = 1) AndAlso (ctr.Controls(0).Dock <> DockStyle.None) Then
            ' Il contenitore ha solo un elemento con una proprietà "DOCK" non
            ' temporanea settata: gestione particolare.
            If (ctr.Controls(0).Dock <> DockStyle.Fill) Then
                ' Gestisce le proprietà DOCK diverse da "Fill".
                Dim dm As System.Drawing.Size = ctr.Controls(0).GetPreferredSize(cr.Size)
                ' Fill takes the whole content area. Other docking gives the child its preferred
                ' size along one side.
                Select Case ctr.Controls(0).Dock
                    Case DockStyle.Bottom
                        ' Example: a content area at Y 20 with height 180 and a preferred height
                        ' of 30 puts the child at Y 170 with height 30.
                        cr.Y = cr.Y + (cr.Height - dm.Height)
                        cr.Height = dm.Height
                    Case DockStyle.Left
                        cr.Width = dm.Width
                    Case DockStyle.Right
                        cr.X = cr.X + (cr.Width - dm.Width)
                        cr.Width = dm.Width
                    Case DockStyle.Top
                        cr.Height = dm.Height
                End Select
            End If

            ' Riposiziona l'oggetto.
            ctr.Controls(0).Bounds = cr
        Else
            ' Il contenitore di: nessun elemento / più elementi.
            ' Gestisce l'eventuale barra del titolo.
            For Each elm As Control In ctr.Controls
                With elm.Location
                    ' Children above the content area are pushed down to its top. X is kept, and
                    ' children lower down are never moved up.
                    If (.Y < cr.Top) Then
                        elm.Location = New Point(.X, cr.Top)
                    End If
                End With
            Next elm
        End If

        ' Non è stato necessaria un'estensione del contenitore.
        Return False
    End Function
#End Region

End Class
