''' <summary>
''' Pauses while still processing window messages, and URL-decodes text, returning the input
''' unchanged if decoding throws.
''' </summary>
Module basCommNet4
    'Sleep
    'DoEventsをはさみDOS窓の固まりを防ぐ
    Public Sub pSleepDoEvents(mSec As Long)
        Dim i As Long
        ' Sleeps in 10 ms slices, rounding up: 25 runs i = 0, 10, 20 for 30 ms; zero or less
        ' returns at once.
        For i = 0 To mSec - 1 Step 10
            Threading.Thread.Sleep(10)
            Application.DoEvents()
        Next i
    End Sub

    'URLデコード
    Public Function pURLDecode(strIn As String) As String
        Dim sRtn As String
        sRtn = strIn
        Try
            sRtn = System.Net.WebUtility.UrlDecode(strIn)
        Catch ex As Exception
            '何もしない
        End Try
        Return sRtn
    End Function

End Module
