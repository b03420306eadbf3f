' Handles form messages so that, on message 5 with WParam 0 or 2, the panel's scroll size is reset
' and the network picture is repainted. It also inserts one device row into devicenames through
' the shared connection con.
Imports System.Data.OleDb
Partial Public Class frmdesmain
    Inherits System.Windows.Forms.Form

#Region "WNDPROC to Learn Scroll Events"
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = 5 Then
            ' When WParam is 1 nothing happens here.
            If m.WParam.ToInt64 = 1 Then
            ElseIf m.WParam.ToInt64 = 2 Then
                Panel1.AutoScrollMinSize = New Size(0, 0)
                proctoenable_picboxscrollbar()

                If dv > 0 Then

                    ' booldoinvoke is cleared only when dv is positive, just before the repaint.
                    booldoinvoke = False

                    picnetwork.Invalidate()
                    ' Refresh after Invalidate repaints at once instead of waiting for the next
                    ' paint cycle.
                    picnetwork.Refresh()

                End If
            ElseIf m.WParam.ToInt64 = 0 Then
                Panel1.AutoScrollMinSize = New Size(0, 0)
                proctoenable_picboxscrollbar()

                If dv > 0 Then
                    booldoinvoke = False

                    picnetwork.Invalidate()
                    picnetwork.Refresh()

                End If
            End If
        End If
        ' Every message still reaches the base handler.
        MyBase.WndProc(m)
    End Sub
#End Region

#Region "Insert Data Elements"
    'inserts record to datatables in the datafile etc.
    Private Sub insert_devicenames(ByVal devname As String, ByVal x_pos As Integer, ByVal y_pos As Integer, ByVal devindex As Integer)
        ' OleDb binds ? placeholders by position, so parameters must be added in column order.
        Dim cmd As New OleDbCommand("INSERT into devicenames (hostname,xpos,ypos,ref) values(?, ?, ?, ?)", con)
        ' A Nothing name is stored as an empty string.
        cmd.Parameters.AddWithValue("@hostname", If(devname, ""))
        cmd.Parameters.AddWithValue("@xpos", x_pos)
        cmd.Parameters.AddWithValue("@ypos", y_pos)
        cmd.Parameters.AddWithValue("@ref", devindex)


        ' con must already be open.
        cmd.ExecuteNonQuery()
    End Sub

#End Region
End Class
