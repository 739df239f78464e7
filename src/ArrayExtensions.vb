Imports System.Runtime.CompilerServices

''' <summary>
''' 配列の拡張メソッド
''' </summary>
Friend Module ArrayExtensions

    ''' <summary>
    ''' 指定の位置から指定の要素数を切り出した新しい配列を返す
    ''' </summary>
    <Extension()>
    Public Function Copy(Of T)(source As T(), start As Integer, length As Integer) As T()
        ' VB array bounds are upper bounds, so length - 1 yields exactly length elements, and a
        ' length of 0 gives an empty array.
        Dim result(length - 1) As T
        ' Throws when start + length runs past the end of source.
        Array.Copy(source, start, result, 0, length)
        Return result
    End Function

End Module
