' Stands in for SQL Server: the TDS tokens and values that the stand-in reads and writes
' (little-endian, strings as UCS-2).
Imports System.IO
Imports System.Text

Public Class TdsWriter
    Private ReadOnly buf As New MemoryStream()

    Public ReadOnly Property Length As Integer
        Get
            Return CInt(buf.Length)
        End Get
    End Property

    Public Function ToArray() As Byte()
        Return buf.ToArray()
    End Function

    Public Sub [Byte](b As Integer)
        buf.WriteByte(CByte(b))
    End Sub

    Public Sub Bytes(b As Byte())
        buf.Write(b, 0, b.Length)
    End Sub

    Public Sub [UShort](v As Integer)
        Bytes(BitConverter.GetBytes(CUShort(v)))
    End Sub

    Public Sub [UInt](v As UInteger)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub BVarchar(s As String)
        [Byte](s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        [Byte](&HE3) : [UShort](3 + 2 * (newValue.Length + oldValue.Length))
        [Byte](type) : BVarchar(newValue) : BVarchar(oldValue)
    End Sub

    Public Sub Done(token As Byte, status As Integer, curCmd As Integer, rows As Long)
        [Byte](token) : [UShort](status) : [UShort](curCmd) : Bytes(BitConverter.GetBytes(rows))
    End Sub

    Public Sub [Error](message As String)
        Dim e As New TdsWriter()
        e.Bytes(BitConverter.GetBytes(50000)) : e.Byte(1) : e.Byte(16)
        e.UShort(message.Length) : e.Bytes(Encoding.Unicode.GetBytes(message))
        e.BVarchar("QE_CREATOR") : e.BVarchar("") : e.Bytes(BitConverter.GetBytes(1))
        [Byte](&HAA) : [UShort](e.Length) : Bytes(e.ToArray())
    End Sub

    ' DATETIME: days since 1900-01-01, then the time of day in 1/300 seconds.
    Public Sub DateTime(d As Date)
        Dim days As Integer = CInt((d.Date - New Date(1900, 1, 1)).TotalDays)
        Dim ticks As UInteger = CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
        Bytes(BitConverter.GetBytes(days)) : UInt(ticks)
    End Sub

    ' A (max) value: total length, one chunk, terminator; NULL is all ones.
    Public Sub Plp(data As Byte())
        If data Is Nothing Then
            Bytes(BitConverter.GetBytes(ULong.MaxValue))
            Return
        End If
        Bytes(BitConverter.GetBytes(CULng(data.Length)))
        If data.Length > 0 Then UInt(CUInt(data.Length)) : Bytes(data)
        UInt(0)
    End Sub
End Class

Public Class TdsReader
    Private ReadOnly data As Byte()
    Private pos As Integer

    Public Sub New(data As Byte(), start As Integer)
        Me.data = data
        pos = start
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return pos >= data.Length
        End Get
    End Property

    Public Function [Byte]() As Integer
        pos += 1
        Return data(pos - 1)
    End Function

    Public Function [UShort]() As Integer
        pos += 2
        Return BitConverter.ToUInt16(data, pos - 2)
    End Function

    Public Function Take(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(data, pos, b, 0, n)
        pos += n
        Return b
    End Function

    Public Function Chars(n As Integer) As String
        Return Encoding.Unicode.GetString(Take(2 * n))
    End Function

    ' A parameter's TYPE_INFO and value, for the types the program's parameters take:
    ' NVARCHAR and VARBINARY, then INTN, FLTN and DATETIMN.
    Public Function Value() As Object
        Dim type As Integer = [Byte]()
        If type = &HE7 OrElse type = &HA5 Then
            Dim maxLen As Integer = [UShort]()
            If type = &HE7 Then Take(5)
            Dim raw As Byte()
            If maxLen = &HFFFF Then
                raw = Plp()
            Else
                Dim len As Integer = [UShort]()
                raw = If(len = &HFFFF, Nothing, Take(len))
            End If
            If raw Is Nothing OrElse type = &HA5 Then Return raw
            Return Encoding.Unicode.GetString(raw)
        End If
        [Byte]()
        Dim size As Integer = [Byte]()
        If size = 0 Then Return Nothing
        Dim b As Byte() = Take(size)
        Select Case type
            Case &H6D : Return If(size = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case &H6F : Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(BitConverter.ToUInt32(b, 4) / 0.3)
            Case Else
                Select Case size
                    Case 1 : Return CLng(b(0))
                    Case 2 : Return CLng(BitConverter.ToInt16(b, 0))
                    Case 4 : Return CLng(BitConverter.ToInt32(b, 0))
                    Case Else : Return BitConverter.ToInt64(b, 0)
                End Select
        End Select
    End Function

    Private Function Plp() As Byte()
        Dim total As ULong = BitConverter.ToUInt64(Take(8), 0)
        If total = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim n As Integer = BitConverter.ToInt32(Take(4), 0)
            If n = 0 Then Exit Do
            ms.Write(Take(n), 0, n)
        Loop
        Return ms.ToArray()
    End Function
End Class
