' Repeatedly parses the shared text StrData as newline-separated, tab-delimited records and
' upserts each record into the itemdata table on scon. For each record it builds a key, looks it
' up with scom1 and sdr1, then runs an update or an insert through scom2. After each pass, or
' after any exception, it sleeps gDelay and then loops again unless stopped.
Imports System.Data.SQLite
Public Class ScriptUpdate
    Private arraylines(2000) As String
    Private lines, i As Integer
    Sub extract_rate()
        While (True)
            Try
                ' StrData is split afresh on every pass. Splitting on vbLf alone leaves any
                ' trailing vbCr in a line's last field, which is stored as lttime.
                arraylines = StrData.Split(vbLf)

                ' UBound is the last index, so "a" & vbLf & "b" gives 1.
                lines = UBound(arraylines)

                ' Index 0 is never processed. A line with fewer than 16 tab fields is skipped.
                For i = 1 To lines
                    Dim arrayrecord() As String = arraylines(i).Split(vbTab)
                    If UBound(arrayrecord) < 15 Then Continue For


                    Dim item As String
                    item = arrayrecord(0)
                    ' A field 1 of "XY123456" appends Substring(2, 3) = "123", so "ABC" becomes
                    ' the key "ABC123". A field 1 of five characters or fewer leaves the key as
                    ' field 0 alone.
                    If (arrayrecord(1).Length > 5) Then

                        item = item & arrayrecord(1).Substring(2, 3)
                    End If
                    scom1 = New SQLiteCommand("select * from itemdata where item=@item ", scon)
                    scom1.Parameters.AddWithValue("@item", item)

                    sdr1 = scom1.ExecuteReader()

                    If (sdr1.Read()) Then

                        ' Val returns 0 for a non-numeric field, so a blank field stores zero. Val
                        ' and Str always use a point, whatever the system's decimal separator.
                        scom2 = New SQLiteCommand("update itemdata set symbol=@symbol,serexp=@serexp,ltp=" & Str(Val(arrayrecord(2))) & ",change=" & Str(Val(arrayrecord(3))) & ",[open]=" & Str(Val(arrayrecord(4))) & ",high=" & Str(Val(arrayrecord(5))) & ",low=" & Str(Val(arrayrecord(6))) & ",Close=" & Str(Val(arrayrecord(7))) & ",volume=" & Str(Val(arrayrecord(8))) & ",buyqty=" & Str(Val(arrayrecord(9))) & ",buyprice=" & Str(Val(arrayrecord(10))) _
                            & ",sellqty=" & Str(Val(arrayrecord(11))) & ",sellprice=" & Str(Val(arrayrecord(12))) & ",totalbuyqty=" & Str(Val(arrayrecord(13))) & ",totalsellqty=" & Str(Val(arrayrecord(14))) & ",lttime=@lttime  where item=@item ", scon)

                    Else

                        ' The values are positional: three parameters, thirteen numbers, then
                        ' lttime. They must match the table's column order.
                        scom2 = New SQLiteCommand("insert into itemdata values (@item,@symbol,@serexp," & Str(Val(arrayrecord(2))) & "," & Str(Val(arrayrecord(3))) & "," & Str(Val(arrayrecord(4))) & "," & Str(Val(arrayrecord(5))) & "," & Str(Val(arrayrecord(6))) & "," & Str(Val(arrayrecord(7))) & "," & Str(Val(arrayrecord(8))) & "," & Str(Val(arrayrecord(9))) & "," & Str(Val(arrayrecord(10))) _
                        & "," & Str(Val(arrayrecord(11))) & "," & Str(Val(arrayrecord(12))) & "," & Str(Val(arrayrecord(13))) & "," & Str(Val(arrayrecord(14))) & ",@lttime )", scon)

                    End If
                    scom2.Parameters.AddWithValue("@item", item)
                    ' symbol keeps the raw field 0 even when item carries the suffix.
                    scom2.Parameters.AddWithValue("@symbol", arrayrecord(0))
                    scom2.Parameters.AddWithValue("@serexp", arrayrecord(1))
                    scom2.Parameters.AddWithValue("@lttime", arrayrecord(15))
                    scom2.ExecuteNonQuery()

                    ' sdr1 stays open while scom2 runs.
                    sdr1.Close()

                Next i
                Threading.Thread.Sleep(gDelay)
                ' Checked only after the pause, never mid-pass: Stop, or a Start since then that
                ' began another thread, ends this one.
                If (gStopExtract = True) Or C_Extract IsNot Me Then
                    Exit Sub
                End If

            Catch ex As Exception
                ' The rest of the pass is abandoned, and the next pass starts after the pause.
                If sdr1 IsNot Nothing Then sdr1.Close()
                Threading.Thread.Sleep(gDelay)
                If (gStopExtract = True) Or C_Extract IsNot Me Then
                    Exit Sub
                End If
            End Try
        End While
    End Sub

End Class
