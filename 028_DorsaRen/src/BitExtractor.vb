''' <summary>
''' Turns the words read from a register burst into one bit stream and reads fields out of it. The
''' stream is MSB first: each word gives its bits from the top down (bit 15, or bit 14 when D15 is
''' not a data bit), so stream index 0 is the first bit read.
''' </summary>
Public Class BitExtractor

    Public Shared Function GenerateBitArray(ByVal Words() As UInt16, ByVal SkipD15 As Boolean) As BitArray
        Dim perWord As Integer = If(SkipD15, 15, 16)
        Dim ba As New BitArray(Words.Length * perWord)
        For w As Integer = 0 To Words.Length - 1
            For b As Integer = 0 To perWord - 1
                ba(w * perWord + b) = ((Words(w) >> (perWord - 1 - b)) And 1) = 1
            Next
        Next
        Return ba
    End Function

    ''' <summary>
    ''' The field from stream index LSBIdx (its bit 0) to MSBIdx, as hex with one digit per 4 bits.
    ''' </summary>
    Public Function ExtractBits(ByVal Bits As BitArray, ByVal LSBIdx As Integer, ByVal MSBIdx As Integer) As String
        Dim dir As Integer = If(MSBIdx >= LSBIdx, 1, -1)
        Dim nBits As Integer = Math.Abs(MSBIdx - LSBIdx) + 1
        Dim sb As New System.Text.StringBuilder
        For d As Integer = (nBits + 3) \ 4 - 1 To 0 Step -1
            Dim nib As Integer = 0
            For j As Integer = 0 To 3
                Dim k As Integer = 4 * d + j
                If k < nBits AndAlso Bits(LSBIdx + k * dir) Then nib = nib Or (1 << j)
            Next
            sb.Append(nib.ToString("X"))
        Next
        Return sb.ToString
    End Function
End Class
