''' <summary>
''' Linea piana chiusa (cerchio, triangolo, quadrilatero, poligono): e' insieme una linea e il
''' contorno di un'area.
''' </summary>
Public Interface IG2dLineaChiusa
    Inherits IG2dLinea, IG2dArea

    ''' <summary>Lunghezza del contorno</summary>
    Function Lunghezza() As Double
    ''' <summary>Perimetro dell'area (uguale alla lunghezza del contorno)</summary>
    Function Perimetro() As Double

    ''' <summary>
    ''' Lato del contorno piu' vicino al punto p: ind e' l'indice del lato (il lato i va dal vertice
    ''' i al successivo), d2 il quadrato della distanza di p dal lato.
    ''' </summary>
    Sub LatoVicino(ByVal p As G2dPunto, ByRef ind As Integer, ByRef d2 As Double)

End Interface
