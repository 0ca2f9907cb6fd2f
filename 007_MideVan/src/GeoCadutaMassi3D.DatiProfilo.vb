Partial Public NotInheritable Class GeoCadutaMassi3D

    Partial Public NotInheritable Class DatiProfilo

        ''' <summary>Profilo vuoto.</summary>
        Public Sub New()
            ' All five lists start empty, so NumVertici, NumTriangoli and NumIsoIpse read 0 and
            ' every indexed property throws until the lists are filled.
            m_p = New List(Of G3dPunto)
            m_i = New List(Of Integer)
            m_t = New List(Of Integer)
            m_dp = New List(Of DatiProssimita)
            m_di = New List(Of DatiIsolinea)
        End Sub

        ''' <summary>Numero di vertici.</summary>
        Public ReadOnly Property NumVertici As Integer
            Get
                Return m_p.Count
            End Get
        End Property

        ''' <summary>Numero di triangoli (tre indici di vertice ciascuno).</summary>
        Public ReadOnly Property NumTriangoli As Integer
            Get
                ' Integer division by 3, since each triangle takes three consecutive vertex
                ' indices; for example, 9 indices give 3 triangles, and 7 would give 2, dropping
                ' the leftover.
                Return m_i.Count \ 3
            End Get
        End Property

        ''' <summary>Indice del tipo di terreno del triangolo itri.</summary>
        Public ReadOnly Property Terreno(ByVal itri As Integer) As Integer
            Get
                ' The terrain list is indexed by triangle, so itri runs from 0 to NumTriangoli -
                ' 1.
                Return m_t(itri)
            End Get
        End Property

        ''' <summary>Numero di isoipse.</summary>
        Public ReadOnly Property NumIsoIpse As Integer
            Get
                Return m_di.Count
            End Get
        End Property

        Public ReadOnly Property IsoIpse(ByVal i As Integer) As DatiIsolinea
            Get
                ' Valid i runs from 0 to NumIsoIpse - 1, and the returned object is the stored
                ' instance.
                Return m_di(i)
            End Get
        End Property

    End Class

End Class
