' Stand-in for the XNA 3-D viewer control, whose renderer (Microsoft XNA Framework 4) is not to be
' had here. Like the Managed DirectX stand-in under 009's viewer, it keeps the scene and the view
' settings that its callers give it and draws nothing but its background.
Namespace Global.MideVan

    Public Class CtrMiniXna
        Inherits UserControl

        ''' <summary>
        ''' What the middle mouse button does: turn the view or move it across the screen.
        ''' </summary>
        Public Enum ModoMouse
            Nessuno = 0
            GiroAssoluto
            TrasRispettoCamera
        End Enum

        Private m_ele As New List(Of XnaElemento)
        Private m_mm As ModoMouse = ModoMouse.GiroAssoluto
        Private m_vtr As Single = 10
        Private m_vs As XnaBase.VistaStandard = XnaBase.VistaStandard.Nord1

        Public Sub New()
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property XnaModoMouse() As ModoMouse
            Get
                Return m_mm
            End Get
            Set(ByVal value As ModoMouse)
                m_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Speed of the keyboard moves, in drawing units a second.
        ''' </summary>
        Public Property XnaVtrTastiera() As Single
            Get
                Return m_vtr
            End Get
            Set(ByVal value As Single)
                m_vtr = value
            End Set
        End Property

        Public Sub XnaScenaSvuota()
            m_ele.Clear()
            Me.Invalidate()
        End Sub

        Public Sub XnaScenaAggiungi(ByVal ele As IEnumerable(Of XnaElemento))
            m_ele.AddRange(ele)
            Me.Invalidate()
        End Sub

        ''' <summary>
        ''' Fits the whole scene in the window, looking from the current standard direction.
        ''' </summary>
        Public Sub XnaVistaOttimizza()
            Me.Invalidate()
        End Sub

        Public Sub XnaVistaOttimizza(ByVal vs As XnaBase.VistaStandard)
            m_vs = vs
            XnaVistaOttimizza()
        End Sub

        ''' <summary>
        ''' Writes what the control shows as a JPEG file; False when it cannot be written.
        ''' </summary>
        Public Function XnaSalvaScreenshotJpg(ByVal nf As String) As Boolean
            Try
                Using bmp As New Bitmap(Math.Max(1, Me.ClientSize.Width), Math.Max(1, Me.ClientSize.Height))
                    Me.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                    bmp.Save(nf, Imaging.ImageFormat.Jpeg)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(Me.BackColor)
            MyBase.OnPaint(e)
        End Sub

    End Class

End Namespace
