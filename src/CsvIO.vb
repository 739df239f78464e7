Imports System.IO
Imports System.Text

Namespace Act.VisualBasic.Utilities.CsvIO

    ''' <summary>
    ''' 区切り文字
    ''' </summary>
    Public Enum Delimiter
        ''' <summary>
        ''' Each member's value is its character's code, so ChrW of a member gives the character
        ''' back. CsvReader does this once in its constructor.
        ''' </summary>
        Comma = AscW(","c)
    End Enum

    ''' <summary>
    ''' 引用符
    ''' </summary>
    Public Enum QuotationMark
        [Double] = AscW(""""c)
    End Enum

    ''' <summary>
    ''' CSVの1レコード（列番号で各フィールドを参照する）
    ''' </summary>
    Public Class CsvRecord
        Inherits List(Of String)
    End Class

    ''' <summary>
    ''' CSVを読み込むクラス
    ''' 引用符で囲まれたフィールドには区切り文字と、2つ重ねた引用符を含められます。
    ''' </summary>
    Public Class CsvReader
        Implements IDisposable

        ''' <summary>
        ''' The reader is owned here: Dispose disposes it along with the CsvReader.
        ''' </summary>
        Private ReadOnly reader_ As TextReader
        Private ReadOnly hasHeader_ As Boolean
        Private ReadOnly delimiter_ As Char
        Private ReadOnly quotationMark_ As Char

        ''' <param name="reader">読み込み元</param>
        ''' <param name="hasHeader">先頭行を見出しとして読み飛ばすか否か</param>
        ''' <param name="delimiter">区切り文字</param>
        ''' <param name="quotationMark">引用符</param>
        Public Sub New(reader As TextReader, hasHeader As Boolean, delimiter As Delimiter, quotationMark As QuotationMark)
            reader_ = reader
            hasHeader_ = hasHeader
            ' Converted to Char once, so ParseLine compares each character directly.
            delimiter_ = ChrW(delimiter)
            quotationMark_ = ChrW(quotationMark)
        End Sub

        ''' <summary>
        ''' 全レコードを読み込む（空行は読み飛ばす）
        ''' </summary>
        Public Function ReadAllRecords() As CsvRecord()
            ' The header line is read and discarded without parsing. On an empty input ReadLine
            ' gives Nothing, and no records come back.
            If hasHeader_ Then
                reader_.ReadLine()
            End If

            Dim records As New List(Of CsvRecord)
            Dim line = reader_.ReadLine()
            Do While line IsNot Nothing
                ' Only zero-length lines are skipped. A line of spaces still becomes a record, and
                ' so does a lone comma, which gives two empty fields.
                If line.Length > 0 Then
                    records.Add(ParseLine(line))
                End If
                line = reader_.ReadLine()
            Loop
            Return records.ToArray
        End Function

        ''' <summary>
        ''' Splits one line with a two-state scan: outside quotes a delimiter ends a field, and
        ''' inside quotes it is kept. A quote may open mid-field, so a"b,c"d gives the single field
        ''' ab,cd. Each line is parsed on its own, so a quoted field never continues onto the next
        ''' line.
        ''' </summary>
        Private Function ParseLine(line As String) As CsvRecord
            Dim record As New CsvRecord
            Dim field As New StringBuilder
            Dim quoted As Boolean = False
            For i As Integer = 0 To line.Length - 1
                Dim c = line(i)
                If quoted Then
                    If c <> quotationMark_ Then
                        field.Append(c)
                    ElseIf i + 1 < line.Length AndAlso line(i + 1) = quotationMark_ Then
                        ' 2つ重ねた引用符は引用符1つ
                        field.Append(c)
                        ' Changing the For counter skips the second quote, because Next adds 1 to
                        ' the updated value.
                        i += 1
                    Else
                        ' A lone quote ends quoting but is not kept. Any later characters join the
                        ' same field.
                        quoted = False
                    End If
                ElseIf c = quotationMark_ Then
                    quoted = True
                ElseIf c = delimiter_ Then
                    record.Add(field.ToString)
                    field.Clear()
                Else
                    field.Append(c)
                End If
            Next
            ' The last field is added after the loop. So a,b, yields a, b and an empty third
            ' field, and an unclosed quote simply runs to the end of the line.
            record.Add(field.ToString)
            Return record
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            reader_.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' CSVを書き込むクラス
    ''' 区切り文字、引用符、改行を含むフィールドは引用符で囲みます。
    ''' </summary>
    Public Class CsvWriter
        Implements IDisposable

        ''' <summary>
        ''' The writer always uses comma and double quote, whatever delimiter and quote the reader
        ''' was given.
        ''' </summary>
        Private Shared ReadOnly DelimiterText As String = ChrW(Delimiter.Comma)
        Private Shared ReadOnly QuotationMarkText As String = ChrW(QuotationMark.Double)
        ''' <summary>
        ''' A field holding any of these four characters is quoted, so embedded commas, quotes and
        ''' line breaks are written inside quotes.
        ''' </summary>
        Private Shared ReadOnly CharsToQuote As Char() = {ChrW(Delimiter.Comma), ChrW(QuotationMark.Double), ControlChars.Cr, ControlChars.Lf}

        Private ReadOnly writer_ As TextWriter

        ''' <param name="writer">書き込み先</param>
        Public Sub New(writer As TextWriter)
            writer_ = writer
        End Sub

        ''' <summary>
        ''' 1レコードを1行として書き込む
        ''' </summary>
        Public Sub WriteRecord(record As CsvRecord)
            ' A Nothing field would throw in Quote at IndexOfAny.
            writer_.WriteLine(String.Join(DelimiterText, record.Select(AddressOf Quote)))
        End Sub

        Private Shared Function Quote(field As String) As String
            If field.IndexOfAny(CharsToQuote) < 0 Then
                Return field
            End If
            ' Quotes inside the field are doubled before wrapping, so 支店 "A" becomes "支店 ""A""",
            ' which ParseLine reads back unchanged.
            Return QuotationMarkText & field.Replace(QuotationMarkText, QuotationMarkText & QuotationMarkText) & QuotationMarkText
        End Function

        ''' <summary>
        ''' Disposing the writer flushes and closes the TextWriter passed to the constructor.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            writer_.Dispose()
        End Sub
    End Class

End Namespace
