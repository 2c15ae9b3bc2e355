Imports System.Data.SQLite
Public Class ScriptUpdate
    Private arraylines(2000) As String
    Private lines, i As Integer
    Sub extract_rate()
        While (True)
            Try
                arraylines = StrData.Split(vbLf)

                lines = UBound(arraylines)

                ' Index 0 is never processed. Any line with fewer than 16 tab fields throws, and
                ' the Catch then skips the rest of this pass.
                For i = 1 To lines
                    Dim arrayrecord(15) As String

                    arrayrecord = arraylines(i).Split(vbTab)


                    Dim ss As String
                    ss = arrayrecord(0)
                    If (arrayrecord(1).Length > 5) Then

                        ' The key is field 0 plus three characters of field 1 from offset 2. For
                        ' example, "NIFTY" with "28MAR2024" gives "NIFTYMAR".
                        ss = ss & arrayrecord(1).Substring(2, 3)
                    End If
                    scom1 = New SQLiteCommand("select * from itemdata where item=@item ", scon)
                    scom1.Parameters.AddWithValue("@item", ss)

                    sdr1 = scom1.ExecuteReader()

                    If (sdr1.Read()) Then

                        ' Val returns 0 for a non-numeric field, so a blank field stores zero.
                        scom2 = New SQLiteCommand("update itemdata set symbol=@symbol,serexp=@serexp,ltp=" & Val(arrayrecord(2)) & ",change=" & Val(arrayrecord(3)) & ",[open]=" & Val(arrayrecord(4)) & ",high=" & Val(arrayrecord(5)) & ",low=" & Val(arrayrecord(6)) & ",Close=" & Val(arrayrecord(7)) & ",volume=" & Val(arrayrecord(8)) & ",buyqty=" & Val(arrayrecord(9)) & ",buyprice=" & Val(arrayrecord(10)) _
                            & ",sellqty=" & Val(arrayrecord(11)) & ",sellprice=" & Val(arrayrecord(12)) & ",totalbuyqty=" & Val(arrayrecord(13)) & ",totalsellqty=" & Val(arrayrecord(14)) & ",lttime=@lttime  where item=@item ", scon)

                    Else

                        ' Values are positional, so they must match itemdata's column order: item,
                        ' symbol, serexp, fields 2 to 14, then lttime.
                        scom2 = New SQLiteCommand("insert into itemdata values (@item,@symbol,@serexp," & Val(arrayrecord(2)) & "," & Val(arrayrecord(3)) & "," & Val(arrayrecord(4)) & "," & Val(arrayrecord(5)) & "," & Val(arrayrecord(6)) & "," & Val(arrayrecord(7)) & "," & Val(arrayrecord(8)) & "," & Val(arrayrecord(9)) & "," & Val(arrayrecord(10)) _
                        & "," & Val(arrayrecord(11)) & "," & Val(arrayrecord(12)) & "," & Val(arrayrecord(13)) & "," & Val(arrayrecord(14)) & ",@lttime )", scon)

                    End If
                    scom2.Parameters.AddWithValue("@item", ss)
                    scom2.Parameters.AddWithValue("@symbol", arrayrecord(0))
                    scom2.Parameters.AddWithValue("@serexp", arrayrecord(1))
                    scom2.Parameters.AddWithValue("@lttime", arrayrecord(15))
                    scom2.ExecuteNonQuery()

                    sdr1.Close()

                Next i
                Threading.Thread.Sleep(gDelay)
                ' The stop flag is checked only after the pause, never mid-pass.
                If (gFlag1 = True) Then
                    Exit Sub
                End If

            Catch ex As Exception
                Threading.Thread.Sleep(gDelay)
                If (gFlag1 = True) Then
                    Exit Sub
                End If
            End Try
        End While
    End Sub

End Class
