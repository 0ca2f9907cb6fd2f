Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

#Region " IDirXVertexBuffer "
''' <summary>
''' Generic over the vertex structure T. The Din members serve buffers filled piece by piece,
''' where the final count is not known in advance.
''' </summary>
Public Interface IDirXVertexBuffer(Of T As Structure)
    ' inizializza il buffer con array di valori
    ' ritorna true se ci riesce
    Function Imposta(ByVal v() As T) As Boolean

    ' aggiunge il valore alla fine del buffer
    ' ritorna true se ci riesce
    Function Aggiungi(ByRef v As T) As Boolean

    ' aggiunge il valore alla fine del buffer
    ' ritorna true se ci riesce
    Function Aggiungi(ByVal v() As T) As Boolean

    ' aggiunge il valore alla fine del buffer
    ' se il buffer e' vuoto ne crea uno nuova (che puo contenere piu vertici lasciando spazio per 
    ' aggiunte successive) poi aggiunge il valore
    ' ritorna true se il valore e' stato aggiunto senza ricreare il buffer (se v' e' true e il buffer e' pieno allora
    ' crea un nuovo buffer e ritorna true)
    Function DinAggiungi(ByRef v As T, ByVal scarta As Boolean) As Boolean

    ' aggiunge il valore alla fine del buffer
    ' se il buffer e' vuoto o non ha abbastanza spazio ne crea uno nuovo (con abbastanza spazio)
    ' poi aggiunge il valore
    ' ritorna true se il valore e' stato aggiunto senza ricreare il buffer (se v' e' true e il buffer e' pieno allora
    ' crea un nuovo buffer e ritorna true)
    ' (La funzione serve a inserire oggetti di cui non si sa a priori quanti saranno, oltre che ad aggiornare
    ' oggetti del vertex buffer uno per volta)
    Function DinAggiungi(ByVal v() As T, ByVal scarta As Boolean) As Boolean

    Function DinBlocca(ByVal n As Integer, ByVal scarta As Boolean) As GraphicsStream

    Sub DinSblocca()

    ' buffer del device da impostare come sorgente dei vertici
    ReadOnly Property Buffer() As VertexBuffer
End Interface
#End Region

#Region " IDirXIndexBuffer "
''' <summary>
''' Same contract as IDirXVertexBuffer, except that the single-value Aggiungi takes its value
''' ByVal here instead of ByRef.
''' </summary>
Public Interface IDirXIndexBuffer(Of T As Structure)
    ' inizializza il buffer con array di valori
    ' ritorna true se ci riesce
    Function Imposta(ByVal v() As T) As Boolean

    ' aggiunge il valore alla fine del buffer
    ' ritorna true se ci riesce
    Function Aggiungi(ByVal v As T) As Boolean

    ' aggiunge il valore alla fine del buffer
    ' ritorna true se ci riesce
    Function Aggiungi(ByVal v() As T) As Boolean

    ' aggiunge il valore alla fine del buffer
    ' se il buffer e' vuoto ne crea uno nuova (che puo contenere piu vertici lasciando spazio per 
    ' aggiunte successive) poi aggiunge il valore
    ' ritorna true se il valore e' stato aggiunto senza ricreare il buffer (se v' e' true e il buffer e' pieno allora
    ' crea un nuovo buffer e ritorna true)
    Function DinAggiungi(ByRef v As T, ByVal scarta As Boolean) As Boolean

    ' aggiunge il valore alla fine del buffer
    ' se il buffer e' vuoto o non ha abbastanza spazio ne crea uno nuovo (con abbastanza spazio)
    ' poi aggiunge il valore
    ' ritorna true se il valore e' stato aggiunto senza ricreare il buffer (se v' e' true e il buffer e' pieno allora
    ' crea un nuovo buffer e ritorna true)
    ' (La funzione serve a inserire oggetti di cui non si sa a priori quanti saranno, oltre che ad aggiornare
    ' oggetti del vertex buffer uno per volta)
    Function DinAggiungi(ByVal v() As T, ByVal scarta As Boolean) As Boolean

    Function DinBlocca(ByVal n As Integer, ByVal scarta As Boolean) As GraphicsStream

    Sub DinSblocca()

    ' buffer del device da impostare come sorgente degli indici
    ReadOnly Property Buffer() As IndexBuffer
End Interface
#End Region

#Region " IDirXLuceDirezionale "
''' <summary>
''' A directional light has only colour and direction. Position, attenuation and range apply to
''' point and spot lights, which add them below.
''' </summary>
Public Interface IDirXAniLuceDirezionale
    Inherits IDirXAnimazione

    Function Colore(ByVal col As Color) As Color
    Function Direzione(ByVal d As G3dVettore) As G3dVettore
End Interface
#End Region

#Region " IDirXLucePuntuale "
''' <summary>
''' Point light: colour plus position, the three attenuation terms and a range.
''' </summary>
Public Interface IDirXAniLucePuntuale
    Inherits IDirXAnimazione

    Function Colore(ByVal col As Color) As Color
    Function Posizione(ByVal p As G3dPunto) As G3dPunto
    Function AttenuazioneCost(ByVal a As Single) As Single              ' 0.0f
    Function AttenuazioneLin(ByVal a As Single) As Single               ' 1000.0f   // raggio massimo luce
    Function AttenuazioneQuad(ByVal a As Single) As Single              ' 0.0f
    Function Raggio(ByVal r As Double) As Double
End Interface
#End Region

#Region " IDirXLuceConica "
''' <summary>
''' Spot light: the point-light members plus a direction and the two cone angles.
''' </summary>
Public Interface IDirXAniLuceConica
    Inherits IDirXAnimazione

    Function Colore(ByVal col As Color) As Color
    Function Posizione(ByVal p As G3dPunto) As G3dPunto
    Function Direzione(ByVal d As G3dVettore) As G3dVettore
    Function AttenuazioneCost(ByVal a As Single) As Single ' 0.0f
    Function AttenuazioneLin(ByVal a As Single) As Single ' 1000.0f   // raggio massimo luce
    Function AttenuazioneQuad(ByVal a As Single) As Single ' 0.0f
    Function Raggio(ByVal r As Double) As Double
    ''' <summary>
    ''' The inner angle must not exceed the outer one. Light is full inside the inner cone and
    ''' absent beyond the outer cone.
    ''' </summary>
    Function AngoloInterno(ByVal ai As Double) As Double ' angolo massimoil con ellissoide efficacia luce completa
    Function AngoloEsterno(ByVal ae As Double) As Double ' angolo massimoil con ellissoide non esiste efficacia luce
End Interface
#End Region

#Region " IDirXAnimazione "
''' <summary>
''' Common base of the three light animation interfaces.
''' </summary>
Public Interface IDirXAnimazione
    ''' <summary>
    ''' Both tass and tint are real seconds, so millisecond or tick counts must be converted
    ''' before the call.
    ''' </summary>
    Sub ImpostaTempo(ByVal tass As Single, ByVal tint As Single)  ' tempo vero in secondi
End Interface
#End Region
