' Converts between byte buffers and strings, 16- and 32-bit integers and doubles, and clamps
' double coordinates into integer points and rectangles. String conversions use the platform's
' default encoding unless an encoding is passed. Integer conversions copy raw memory through a
' pinned handle, so byte order is that of the running machine. Double formatting and parsing share
' one format built once in the module constructor, so text always uses "." and no grouping
' whatever the user's culture.
Option Strict On
Option Explicit On 
Imports System.Runtime.InteropServices

Public Module Converti

    ''' <summary>
    ''' Shared by DoubleInString and StringInDouble, so a value written by one parses back with the
    ''' other.
    ''' </summary>
    Private m_ni As System.Globalization.NumberFormatInfo

    Sub New()
        ' Cloning gives a writable private copy, so the overrides below leave the current
        ' culture's own format untouched.
        m_ni = CType(Globalization.NumberFormatInfo.CurrentInfo.Clone(), Globalization.NumberFormatInfo)
        m_ni.CurrencyDecimalSeparator = "."
        m_ni.CurrencyGroupSeparator = String.Empty
        m_ni.NumberDecimalSeparator = "."
        m_ni.NumberGroupSeparator = String.Empty
        m_ni.PercentDecimalSeparator = "."
        m_ni.PercentGroupSeparator = String.Empty
    End Sub

    ''' <summary>
    ''' Decodes the whole array with the default encoding; the overloads below decode n bytes
    ''' starting at index i.
    ''' </summary>
    Public Function StringDaByteArray(ByVal ar() As Byte) As String
        Return System.Text.Encoding.Default.GetString(ar)
    End Function
    Public Function StringDaByteArray(ByVal ar() As Byte, ByVal i As Integer, ByVal n As Integer) As String
        Return System.Text.Encoding.Default.GetString(ar, i, n)
    End Function
    Public Function StringDaByteArray(ByVal ar() As Byte, ByVal i As Integer, ByVal n As Integer, ByVal enc As System.Text.Encoding) As String
        Return enc.GetString(ar, i, n)
    End Function

    Public Function Int32DaByteArray(ByVal ar() As Byte, ByVal i As Integer) As Integer
        Dim pin As GCHandle
        Dim ptr As IntPtr
        Dim n As Integer
        ' The local is boxed and pinned, the 4 bytes are copied into it, then read back; on a
        ' little-endian machine bytes 01 00 00 00 give 1.
        pin = GCHandle.Alloc(n, GCHandleType.Pinned)
        ptr = pin.AddrOfPinnedObject
        ' Throws if fewer than 4 bytes remain after index i.
        Marshal.Copy(ar, i, ptr, 4)
        Int32DaByteArray = Marshal.ReadInt32(ptr)
        pin.Free()
    End Function
    Public Function Int16DaByteArray(ByVal ar() As Byte, ByVal i As Integer) As Short
        Dim pin As GCHandle
        Dim ptr As IntPtr
        Dim n As Short
        pin = GCHandle.Alloc(n, GCHandleType.Pinned)
        ptr = pin.AddrOfPinnedObject
        Marshal.Copy(ar, i, ptr, 2)
        Int16DaByteArray = Marshal.ReadInt16(ptr)
        pin.Free()
    End Function

    Public Function ByteArrayDaString(ByVal s As String) As Byte()
        Dim e As System.Text.Encoding = System.Text.Encoding.Default
        Return e.GetBytes(s)
    End Function

    Public Function ByteArrayDaInt32(ByVal i As Integer) As Byte()
        Dim pin As GCHandle
        Dim ptr As IntPtr
        ByteArrayDaInt32 = New Byte(3) {}
        ' Pins a boxed copy of i and copies out its bytes in machine order, e.g. 258 gives 02 01
        ' 00 00 on little-endian.
        pin = GCHandle.Alloc(i, GCHandleType.Pinned)
        ptr = pin.AddrOfPinnedObject
        Marshal.Copy(ptr, ByteArrayDaInt32, 0, 4)
        pin.Free()
    End Function
    Public Function ByteArrayDaInt16(ByVal i As Short) As Byte()
        Dim pin As GCHandle
        Dim ptr As IntPtr
        ByteArrayDaInt16 = New Byte(1) {}
        pin = GCHandle.Alloc(i, GCHandleType.Pinned)
        ptr = pin.AddrOfPinnedObject
        Marshal.Copy(ptr, ByteArrayDaInt16, 0, 2)
        pin.Free()
    End Function

    Public Function DoubleInString(ByVal d As Double) As String
        Return d.ToString(m_ni)
    End Function
    Public Function StringInDouble(ByVal s As String) As Double
        ' Float accepts a sign, a decimal point, an exponent and surrounding spaces but no group
        ' separators, so "1,5" raises a FormatException.
        Return Double.Parse(s, Globalization.NumberStyles.Float, m_ni)
    End Function

    Public Function Rettangolo(ByVal x As Double, ByVal y As Double, ByVal lar As Double, ByVal alt As Double, ByRef xi As Integer, ByRef yi As Integer, ByRef lari As Integer, ByRef alti As Integer) As Boolean
        ' Starts True; any clamped or replaced input makes it False. Each value is clamped to
        ' -32768..32767; NaN becomes 0 for a position and 1 for a size. For example x = 40000.2
        ' becomes 32767 and the result is False.
        Rettangolo = True
        If System.Double.IsNegativeInfinity(x) OrElse x < -32768 Then
            x = -32768
            Rettangolo = False
        ElseIf System.Double.IsPositiveInfinity(x) OrElse x > 32767 Then
            x = 32767
            Rettangolo = False
        ElseIf System.Double.IsNaN(x) Then
            x = 0
            Rettangolo = False
        End If
        If System.Double.IsNegativeInfinity(y) OrElse y < -32768 Then
            y = -32768
            Rettangolo = False
        ElseIf System.Double.IsPositiveInfinity(y) OrElse y > 32767 Then
            y = 32767
            Rettangolo = False
        ElseIf System.Double.IsNaN(y) Then
            y = 0
            Rettangolo = False
        End If
        If System.Double.IsNegativeInfinity(lar) OrElse lar < -32768 Then
            lar = -32768
            Rettangolo = False
        ElseIf System.Double.IsPositiveInfinity(lar) OrElse lar > 32767 Then
            lar = 32767
            Rettangolo = False
        ElseIf System.Double.IsNaN(lar) Then
            lar = 1
            Rettangolo = False
        End If
        If System.Double.IsNegativeInfinity(alt) OrElse alt < -32768 Then
            alt = -32768
            Rettangolo = False
        ElseIf System.Double.IsPositiveInfinity(alt) OrElse alt > 32767 Then
            alt = 32767
            Rettangolo = False
        ElseIf System.Double.IsNaN(alt) Then
            alt = 1
            Rettangolo = False
        End If
        ' Convert.ToInt32 rounds halves to even, so 10.5 gives 10 and 11.5 gives 12; on any
        ' exception all four outputs fall back to 0, 0, 1, 1.
        Try
            xi = System.Convert.ToInt32(x)
            yi = System.Convert.ToInt32(y)
            lari = System.Convert.ToInt32(lar)
            alti = System.Convert.ToInt32(alt)
        Catch ex As Exception
            xi = 0
            yi = 0
            lari = 1
            alti = 1
            Rettangolo = False
        End Try
    End Function

    Public Function Punto(ByVal x As Double, ByVal y As Double, ByRef xi As Integer, ByRef yi As Integer) As Boolean
        ' Applies the same clamping and NaN rules as Rettangolo to a single position, with both
        ' outputs falling back to 0 on failure.
        Punto = True
        If System.Double.IsNegativeInfinity(x) OrElse x < -32768 Then
            x = -32768
            Punto = False
        ElseIf System.Double.IsPositiveInfinity(x) OrElse x > 32767 Then
            x = 32767
            Punto = False
        ElseIf System.Double.IsNaN(x) Then
            x = 0
            Punto = False
        End If
        If System.Double.IsNegativeInfinity(y) OrElse y < -32768 Then
            y = -32768
            Punto = False
        ElseIf System.Double.IsPositiveInfinity(y) OrElse y > 32767 Then
            y = 32767
            Punto = False
        ElseIf System.Double.IsNaN(y) Then
            y = 0
            Punto = False
        End If
        Try
            xi = System.Convert.ToInt32(x)
            yi = System.Convert.ToInt32(y)
        Catch ex As Exception
            xi = 0
            yi = 0
            Punto = False
        End Try
    End Function
End Module
