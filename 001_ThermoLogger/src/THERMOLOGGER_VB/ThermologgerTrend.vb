Namespace THERMOLOGGER_VB
''' <summary>
''' 温湿度トレンドグラフ。Form1 に読み込まれているログ(logdat_num 件)の温度(赤、左軸)と
''' 湿度(青、右軸 0～100%)を時間軸に描く。ログが無いときは軸だけを描く。
''' </summary>
Public Class ThermologgerTrend
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Double buffering avoids flicker. ResizeRedraw repaints everything on resize, which is needed
    ''' because Paint computes the plot area from ClientSize.
    ''' </summary>
    Public Sub New()
        Me.Text = "温湿度トレンドグラフ"
        Me.ClientSize = New Size(640, 400)
        Me.BackColor = Color.White
        Me.DoubleBuffered = True
        Me.ResizeRedraw = True
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub ThermologgerTrend_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics
        Dim n As Integer = Form1.logdat_num
        ' The margins leave 60 pixels on each side for the axis labels, 30 above, and 40 below for
        ' the dates.
        Dim area As New Rectangle(60, 30, ClientSize.Width - 120, ClientSize.Height - 70)

        ' 時間と温度の範囲
        Dim times(n - 1) As Date
        ' When n is 0, times is empty and the loop is skipped; the range is then set just below.
        Dim tMin As Single = Single.MaxValue
        Dim tMax As Single = Single.MinValue
        For i As Integer = 0 To n - 1
            times(i) = New Date(Form1.year_dat(i), Form1.month_dat(i), Form1.day_dat(i), Form1.hour_dat(i), Form1.min_dat(i), 0)
            tMin = Math.Min(tMin, Form1.temp_dat(i))
            tMax = Math.Max(tMax, Form1.temp_dat(i))
        Next
        If n = 0 Then
            tMin = 0
            tMax = 40
        End If
        ' The range is rounded out to tens and made at least ten degrees wide, so scaling never
        ' divides by zero: -25 to 24.9 gives -30 to 30, and all readings at 20 give 20 to 30.
        tMin = CSng(Math.Floor(tMin / 10) * 10)
        tMax = CSng(Math.Max(Math.Ceiling(tMax / 10) * 10, tMin + 10))
        ' If evaluates only the chosen branch, so Min and Max never see an empty array; without
        ' records the axis spans today to tomorrow.
        Dim t0 As Date = If(n > 0, times.Min(), Date.Today)
        Dim t1 As Date = If(n > 0, times.Max(), Date.Today.AddDays(1))
        ' A single record has t0 equal to t1; one minute keeps the division finite and puts that
        ' record at the left edge.
        Dim span As Double = Math.Max((t1 - t0).TotalMinutes, 1)

        ' 軸と目盛り
        g.DrawRectangle(Pens.Black, area)
        For k As Integer = 0 To 4
            ' k = 0 is the bottom line; the right labels 0 to 100 in steps of 25 are the fixed
            ' humidity scale.
            Dim y As Integer = area.Bottom - area.Height * k \ 4
            g.DrawLine(Pens.LightGray, area.Left, y, area.Right, y)
            g.DrawString((tMin + (tMax - tMin) * k / 4).ToString("0.#"), Font, Brushes.Red, 5, y - 6)
            g.DrawString((25 * k).ToString(), Font, Brushes.Blue, area.Right + 5, y - 6)
        Next
        g.DrawString("温度(℃)", Font, Brushes.Red, 5, 8)
        g.DrawString("湿度(％)", Font, Brushes.Blue, area.Right - 20, 8)
        g.DrawString(t0.ToString("yyyy/MM/dd HH:mm"), Font, Brushes.Black, area.Left, area.Bottom + 5)
        g.DrawString(t1.ToString("yyyy/MM/dd HH:mm"), Font, Brushes.Black, area.Right - 100, area.Bottom + 5)

        ' 温度と湿度の推移
        Dim prevT, prevH As Point
        For i As Integer = 0 To n - 1
            Dim x As Integer = area.Left + CInt(area.Width * (times(i) - t0).TotalMinutes / span)
            Dim pT As New Point(x, area.Bottom - CInt(area.Height * (Form1.temp_dat(i) - tMin) / (tMax - tMin)))
            Dim pH As New Point(x, area.Bottom - CInt(area.Height * Form1.hr_dat(i) / 100))
            If i > 0 Then
                g.DrawLine(Pens.Red, prevT, pT)
                g.DrawLine(Pens.Blue, prevH, pH)
            End If
            g.FillRectangle(Brushes.Red, pT.X - 1, pT.Y - 1, 3, 3)
            g.FillRectangle(Brushes.Blue, pH.X - 1, pH.Y - 1, 3, 3)
            prevT = pT
            prevH = pH
        Next
    End Sub

End Class
End Namespace
