''' <summary>Writes small dBASE III files, as Woodstock writes its .dbf reports, for the export tests.</summary>
Public Module DbfWriter

    ''' <summary>fields: "NAME:C:10" or "NAME:N:12:2"; each record holds one value per field.</summary>
    Public Sub WriteDbf(ByVal path As String, ByVal fields() As String, ParamArray records()() As Object)
        ' Each definition splits into name, type, width and optional decimals, e.g. "HARV:N:12:2"
        ' gives {"HARV","N","12","2"}.
        Dim defs = fields.Select(Function(f) f.Split(":"c)).ToList
        ' The extra byte is the deletion flag, written as a space before each record. PERIOD 3 +
        ' HARV 12 + UNIT 8 + 1 gives 24.
        Dim recordLength As Integer = 1 + defs.Sum(Function(d) CInt(d(2)))
        Using w As New BinaryWriter(File.Create(path))
            w.Write(CByte(3)) : w.Write(New Byte() {120, 1, 1})
            ' Header length is the 32-byte header, plus 32 bytes per field, plus the 0x0D
            ' terminator: three fields give 129.
            w.Write(records.Length) : w.Write(CShort(33 + 32 * defs.Count)) : w.Write(CShort(recordLength))
            w.Write(New Byte(19) {})
            For Each d In defs
                ' Names pad to 11 bytes, so a name must fit in 11 characters for each descriptor
                ' to stay 32 bytes.
                w.Write(Text.Encoding.ASCII.GetBytes(d(0).PadRight(11, ChrW(0))))
                w.Write(CByte(AscW(d(1)))) : w.Write(0)
                w.Write(CByte(d(2))) : w.Write(CByte(If(d.Length > 3, d(3), "0"))) : w.Write(New Byte(13) {})
            Next
            w.Write(CByte(&HD))
            For Each r In records
                w.Write(CByte(AscW(" "c)))
                For i As Integer = 0 To defs.Count - 1
                    ' Numbers are right-aligned with the given decimals in invariant culture: 10.5
                    ' at width 12 with 2 decimals becomes "       10.50". Text is left-aligned.
                    Dim cell As String = If(defs(i)(1) = "N", CDbl(r(i)).ToString("F" & If(defs(i).Length > 3, defs(i)(3), "0"), Globalization.CultureInfo.InvariantCulture).PadLeft(CInt(defs(i)(2))), CStr(r(i)).PadRight(CInt(defs(i)(2))))
                    w.Write(Text.Encoding.ASCII.GetBytes(cell))
                Next
            Next
            ' The 0x1A byte marks the end of the file in the dBASE format.
            w.Write(CByte(&H1A))
        End Using
    End Sub

End Module
