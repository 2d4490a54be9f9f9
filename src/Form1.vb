''' <summary>
''' Runs a serial-port scan display: on load it fills the port, baud-rate and handshake combo boxes
''' and shows Form2 as an owned overlay pinned over this form. The connect button opens SerialPort1
''' as 8 data bits, no parity, 1 stop bit, ASCII, and Timer1 or Button3 writes "1" to the port.
''' Received text arrives on the port's thread in SerialPort1_DataReceived, is passed to the UI
''' thread with BeginInvoke, and is buffered in RcvDataToTextBox, which hands each "E"-terminated
''' reading to byouga. byouga plots the point on PictureBox1 and redraws the sweep line on Form2,
''' and shokika draws the grid and distance labels at the scale picked in ComboBox1. Buffer,
''' kakudoold and bairitu carry state between these calls.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Pairs the text shown in cmbBaudRate with its numeric rate; ToString returns the name, so the
    ''' combo box lists names while ConnectButton_Click reads BAUDRATE from the selected item.
    ''' </summary>
    Private Class BaudRateItem
        Private m_name As String
        Private m_value As Integer

        Public Sub New()
            m_name = ""
            m_value = 0
        End Sub

        Public Property NAME() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = value
            End Set
        End Property

        Public Property BAUDRATE() As Integer
            Get
                Return m_value
            End Get
            Set(ByVal value As Integer)
                m_value = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return m_name
        End Function
    End Class

    ''' <summary>
    ''' フロー制御リスト用アイテムクラス
    ''' </summary>
    Private Class HandShakeItem
        Private m_name As String
        Private m_value As IO.Ports.Handshake

        Public Sub New()
            m_name = ""
            ' Same pattern as BaudRateItem: the combo box shows NAME through ToString, and
            ' ConnectButton_Click copies HANDSHAKE into SerialPort1.
            m_value = System.IO.Ports.Handshake.None
        End Sub

        Public Property NAME() As String
            Get
                Return m_name
            End Get
            Set(ByVal value As String)
                m_name = value
            End Set
        End Property

        Public Property HANDSHAKE() As IO.Ports.Handshake
            Get
                Return m_value
            End Get
            Set(ByVal value As IO.Ports.Handshake)
                m_value = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return m_name
        End Function
    End Class

    'シリアルポート受信処理
    Private Delegate Sub Delegate_RcvDataToTextBox(ByVal data As String)

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'シリアルポート一覧の取得
        Dim ports As String() = IO.Ports.SerialPort.GetPortNames

        'コンボボックスにシリアルポート名を設定します
        cmbPortName.Items.Clear()
        For Each ptName As String In ports
            cmbPortName.Items.Add(ptName)
        Next
        'ポートが存在する場合は0を設定します
        If cmbPortName.Items.Count > 0 Then
            ' With no ports the selection stays empty, and ConnectButton_Click checks for exactly
            ' that case.
            cmbPortName.SelectedIndex = 0
        End If

        '通信速度をcmbBaudRateに設定します
        cmbBaudRate.Items.Clear()
        ' Items are added in ascending order, so index 1 below selects 9600.
        Dim CBRtmp As BaudRateItem
        CBRtmp = New BaudRateItem
        CBRtmp.NAME = "4800bps"
        CBRtmp.BAUDRATE = 4800
        cmbBaudRate.Items.Add(CBRtmp)
        CBRtmp = New BaudRateItem
        CBRtmp.NAME = "9600bps"
        CBRtmp.BAUDRATE = 9600
        cmbBaudRate.Items.Add(CBRtmp)
        CBRtmp = New BaudRateItem
        CBRtmp.NAME = "19200bps"
        CBRtmp.BAUDRATE = 19200
        cmbBaudRate.Items.Add(CBRtmp)
        CBRtmp = New BaudRateItem
        CBRtmp.NAME = "115200bps"
        CBRtmp.BAUDRATE = 115200
        cmbBaudRate.Items.Add(CBRtmp)

        '9600がデフォルト
        cmbBaudRate.SelectedIndex = 1

        '制御フローを初期設定します
        cmbHandShake.Items.Clear()
        Dim CHStmp As HandShakeItem
        CHStmp = New HandShakeItem()
        CHStmp.NAME = "なし"
        CHStmp.HANDSHAKE = IO.Ports.Handshake.None
        cmbHandShake.Items.Add(CHStmp)
        CHStmp = New HandShakeItem()
        CHStmp.NAME = "XON/XOFF制御"
        CHStmp.HANDSHAKE = IO.Ports.Handshake.XOnXOff
        cmbHandShake.Items.Add(CHStmp)
        CHStmp = New HandShakeItem()
        CHStmp.NAME = "RTS/CTS制御"
        CHStmp.HANDSHAKE = IO.Ports.Handshake.RequestToSend
        cmbHandShake.Items.Add(CHStmp)
        CHStmp = New HandShakeItem()
        CHStmp.NAME = "XON/XOFF + RTS/CTS制御"
        CHStmp.HANDSHAKE = IO.Ports.Handshake.RequestToSendXOnXOff
        cmbHandShake.Items.Add(CHStmp)

        'デフォルトはなし
        cmbHandShake.SelectedIndex = 0

        'テキストボックスを空にする
        SndTextBox.Clear()
        RcvTextBox.Clear()

        'フォーム追加(コピー開始)
        'Form1にForm2を所有させる
        Me.AddOwnedForm(My.Forms.Form2)

        '所有しているForm2を表示する
        My.Forms.Form2.Show()

        'Form2の背景色を、透過色にする
        My.Forms.Form2.TransparencyKey = Me.BackColor

        'Form2の位置を入れる
        My.Forms.Form2.Left = Me.Left + 27
        ' Using Form1's BackColor as the TransparencyKey makes those areas of Form2 see-through,
        ' so its sweep line appears over PictureBox1. Form1_Move applies the same 27/285 offsets,
        ' so change both places together. ComboBox1 is then set to index 0, which gives shokika a
        ' scale of 3.
        My.Forms.Form2.Top = Me.Top + 285
        'フォーム追加(コピー終了)
        ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub Form1_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If SerialPort1.IsOpen = True Then
            'シリアルポートを閉じます
            SerialPort1.Close()
        End If
    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        '閉じる
        Me.Close()
    End Sub

    Private Sub ConnectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectButton.Click

        'ポートが開いている場合は閉じます
        If SerialPort1.IsOpen = True Then
            ' Acts as a toggle: an open port is closed and the method returns before any settings
            ' are read, so settings only change while the port is closed.
            SerialPort1.Close()
            ConnectButton.Text = "接続"
            Exit Sub
        End If

        'ポートが無い場合は知らせて終わります
        If cmbPortName.SelectedItem Is Nothing Then
            MsgBox("シリアルポートがありません")
            Exit Sub
        End If

        'ポート名を取得します
        SerialPort1.PortName = cmbPortName.SelectedItem.ToString

        'ボーレートを取得します
        Dim CBRtmp As BaudRateItem
        CBRtmp = CType(cmbBaudRate.SelectedItem, BaudRateItem)
        SerialPort1.BaudRate = CBRtmp.BAUDRATE

        'データビットは8
        SerialPort1.DataBits = 8

        'パリティビットは無し
        SerialPort1.Parity = IO.Ports.Parity.None

        'ストップビットは1
        SerialPort1.StopBits = IO.Ports.StopBits.One

        '制御フローはコンボボックスから取得します
        Dim CHStmp As HandShakeItem
        CHStmp = CType(cmbHandShake.SelectedItem, HandShakeItem)
        SerialPort1.Handshake = CHStmp.HANDSHAKE

        ' ASCII encoding governs both Write and ReadExisting, so characters outside ASCII are
        ' replaced when sent or received.
        SerialPort1.Encoding = System.Text.Encoding.ASCII

        '接続を開始します
        Try
            ' If Open throws, for example because the port is in use, the message is shown and the
            ' button keeps its "接続" text.
            SerialPort1.Open()
            ConnectButton.Text = "切断"
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub SndButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SndButton.Click

        '接続されている場合のみデータを送信します
        If SerialPort1.IsOpen = True Then
            Dim sendData As String = SndTextBox.Text
            If String.IsNullOrEmpty(sendData) = False Then
                Try
                    'データを送信します
                    SerialPort1.Write(sendData)
                    ' The text box is cleared only after Write succeeds, so the text is kept on
                    ' failure.
                    SndTextBox.Clear()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' This event runs on a thread other than the UI thread, so controls are not touched here;
    ''' BeginInvoke queues RcvDataToTextBox on the UI thread and returns at once.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        If SerialPort1.IsOpen = True Then
            '受信バッファにあるデータを全て取り出す(ReadExistingメソッド)
            Try
                ' ReadExisting returns whatever has arrived so far, which may be part of a reading
                ' or several readings; that is why RcvDataToTextBox buffers up to "E".
                Dim s As String = SerialPort1.ReadExisting

                'RcvDataToTextBoxを直接呼ばずにBeginInvokeを介して呼ぶ(UIスレッドを待たない)
                Me.BeginInvoke(New Delegate_RcvDataToTextBox(AddressOf RcvDataToTextBox), New Object() {s})
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Holds received text after the last "E"; it is read and written only in RcvDataToTextBox,
    ''' which runs on the UI thread.
    ''' </summary>
    Dim Buffer As String
    ''' <summary>
    ''' Chunks build up in Buffer. Each reading up to an "E" is taken out of Buffer, its "S" removed,
    ''' and the rest, in the form angle,distance, is drawn; what follows the last "E" waits for the
    ''' next chunk. Buffer starts as Nothing, which concatenates as an empty string.
    ''' </summary>
    Private Sub RcvDataToTextBox(ByVal data As String)
        Dim edata As String = ""
        'NULLでは無い場合のみテキストボックスに書き込む
        If IsNothing(data) = False Then
            RcvTextBox.AppendText(data)
            Buffer = Buffer & data
            Do While Buffer.IndexOf("E") <> -1

                ' Example: Buffer "" plus data "S30,50ES31" gives edata "S30,50", then "30,50"
                ' after removing "S", which is drawn; Buffer keeps "S31" until a later chunk
                ' brings its "E".
                edata = Buffer.Substring(0, Buffer.IndexOf("E"))
                Buffer = Buffer.Substring(Buffer.IndexOf("E") + 1)
                edata = edata.Replace("S", "")
                byouga(edata)
            Loop
        End If
    End Sub

    ''' <summary>
    ''' While the port is open, each tick writes "1"; Button1 starts the timer and Button2 stops it.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        '接続されている場合のみデータを送信します
        If SerialPort1.IsOpen = True Then
            Dim sendData As String = "1"
            If String.IsNullOrEmpty(sendData) = False Then
                Try
                    'データを送信します
                    SerialPort1.Write(sendData)

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Previous angle, declared without a type. It starts as Nothing, which compares equal to 0, so
    ''' the first reading also reaches the clear check.
    ''' </summary>
    Dim kakudoold
    Private Sub byouga(outdata As String)

        Dim datan = outdata.Split(",")

        ' The text before the comma is the angle and the text after it is the distance; a reading
        ' without a comma, or with non-numeric parts, throws here and the exception leaves
        ' RcvDataToTextBox.
        Dim kyori As Double = Double.Parse(datan(1)) '取得した距離
        Dim kakudo As Integer = Integer.Parse(datan(0)) '取得した角度
        Dim r = Math.PI * kakudo / 180
        Dim max As Integer = 500
        Dim a As Integer
        Dim b As Integer

        ' When the previous reading was at 0 or 180 degrees, the end of a sweep, and CheckBox1 is
        ' ticked, the text box and plot are cleared so each sweep starts on a fresh grid.
        If (kakudoold = 0) Or (kakudoold = 180) Then
            If (CheckBox1.Checked) Then
                RcvTextBox.Text = ""
                shokika()

            End If

        End If
        ' Converts distance to pixels: at bairitu 3, a distance of 100 gives 300 px, the outer
        ' ring that shokika labels "1.0m".
        kyori = bairitu * kyori

        ' The origin is (300,300) with 0 degrees pointing right and 90 up. Both branches give the
        ' same point, because cos(π−r) = −cos r and sin(π−r) = sin r. Example: angle 30, 150 px
        ' gives a = 150·0.866+300 ≈ 430 and b = 300−75 = 225.
        If kakudo < 90 Then
            a = kyori * Math.Cos(r) + 300
            b = 300 - kyori * Math.Sin(r)
        Else
            a = 300 - kyori * Math.Cos(Math.PI - r)
            b = 300 - kyori * Math.Sin(Math.PI - r)
        End If

        ' Graphics from CreateGraphics draws straight to the screen, and the control does not keep
        ' it, so a repaint of the box erases the plotted points.
        Using g = PictureBox1.CreateGraphics
            g.DrawEllipse(Pens.Black, a, b, 1, 1)
        End Using

        ' Clearing Form2's box removes the previous sweep line, so only the current one is shown.
        Using g = Form2.PictureBox1.CreateGraphics
            g.Clear(SystemColors.Control)
        End Using

        If kakudo < 90 Then
            ' Same angle mapping with the fixed length max, so the blue line always reaches 500 px
            ' from the centre, past the outer ring.
            a = max * Math.Cos(r) + 300
            b = 300 - max * Math.Sin(r)
        Else
            a = 300 - max * Math.Cos(Math.PI - r)
            b = 300 - max * Math.Sin(Math.PI - r)
        End If

        Using g = Form2.PictureBox1.CreateGraphics
            g.DrawLine(Pens.Blue, 300, 300, a, b)
        End Using

        ' Saved for the next call's end-of-sweep check.
        kakudoold = kakudo
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Redraws the grid at the current ComboBox1 scale before readings start arriving.
        shokika()
        Timer1.Enabled = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Timer1.Enabled = False

    End Sub
    ''' <summary>
    ''' Pixels per distance unit. The default 3 matches ComboBox1 index 0, and shokika recomputes it
    ''' as 3 divided by (index + 1).
    ''' </summary>
    Dim bairitu As Double = 3
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '接続されている場合のみデータを送信します
        If SerialPort1.IsOpen = True Then
            ' Sends a single "1" on demand, the same write that Timer1 makes on each tick.
            Dim sendData As String = "1"
            If String.IsNullOrEmpty(sendData) = False Then
                Try
                    'データを送信します
                    SerialPort1.Write(sendData)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If
    End Sub

    Private Sub shokika()
        ' Example: index 1 gives k = 2 and bairitu 1.5, so the rings are labelled 3/1.5 = "2.0m",
        ' 2/1.5 = "1.3m" and 1/1.5 = "0.7m".
        Dim k = ComboBox1.SelectedIndex + 1
        bairitu = 3 / k

        ' Clearing the form as well removes the old distance labels before new ones are drawn.
        PictureBox1.CreateGraphics.Clear(Color.White)
        Me.CreateGraphics.Clear(SystemColors.Control)

        Dim pen1 As Pen = New Pen(Color.FromArgb(200, 200, 200), 1)
        Dim pen2 As Pen = New Pen(Color.Red, 3)

        pen1.DashStyle = Drawing2D.DashStyle.Dash
        Dim i As Integer
        ' Dashed grid lines run at y = 100 and 200 and at x = 100 to 500, matching the 100 px ring
        ' spacing around the centre (300,300).
        For i = 1 To 2
            PictureBox1.CreateGraphics.DrawLine(pen1, 0, 100 * i, 600, 100 * i)
        Next i

        For i = 1 To 5
            PictureBox1.CreateGraphics.DrawLine(pen1, 100 * i, 0, 100 * i, 300)
        Next i

        ' A 10 px red dot centred on (300,300) marks the sensor position that byouga measures
        ' from.
        PictureBox1.CreateGraphics.DrawEllipse(pen2, 295, 295, 10, 10)

        ' These circles have radii 100, 200 and 300 px, which are the 1/3, 2/3 and full distances
        ' labelled below.
        PictureBox1.CreateGraphics.DrawEllipse(pen1, 200, 200, 200, 200)
        PictureBox1.CreateGraphics.DrawEllipse(pen1, 100, 100, 400, 400)
        PictureBox1.CreateGraphics.DrawEllipse(pen1, 0, 0, 600, 600)

        Dim strFonts As Font = New Font("MS UI Gothic", 12)
        Dim kyoridamy1 As Double = 3 / bairitu
        Dim kyoridamy2 As Double = 2 / bairitu
        Dim kyoridamy3 As Double = 1 / bairitu

        Dim kyoristring1 As String = kyoridamy1.ToString("0.0") & "m"
        Dim kyoristring2 As String = kyoridamy2.ToString("0.0") & "m"
        Dim kyoristring3 As String = kyoridamy3.ToString("0.0") & "m"

        ' The right-hand column lists the distances from the top down to "0m".
        Me.CreateGraphics.DrawString(kyoristring1, strFonts, Brushes.Blue, 620, 300 - 51)
        Me.CreateGraphics.DrawString(kyoristring2, strFonts, Brushes.Blue, 620, 300 + 49)
        Me.CreateGraphics.DrawString(kyoristring3, strFonts, Brushes.Blue, 620, 300 + 149)
        Me.CreateGraphics.DrawString("0m", strFonts, Brushes.Blue, 620, 300 + 244)

        ' The bottom row lists the distances in mirror order, with "0m" at the centre x and the
        ' largest value at each edge.
        Me.CreateGraphics.DrawString(kyoristring1, strFonts, Brushes.Blue, 300 - 300 + 9, 300 + 258)
        Me.CreateGraphics.DrawString(kyoristring2, strFonts, Brushes.Blue, 300 - 200 + 9, 300 + 258)
        Me.CreateGraphics.DrawString(kyoristring3, strFonts, Brushes.Blue, 300 - 100 + 9, 300 + 258)
        Me.CreateGraphics.DrawString("0m", strFonts, Brushes.Blue, 300 + 9, 300 + 258)
        Me.CreateGraphics.DrawString(kyoristring3, strFonts, Brushes.Blue, 300 + 100 + 9, 300 + 258)
        Me.CreateGraphics.DrawString(kyoristring2, strFonts, Brushes.Blue, 300 + 200 + 9, 300 + 258)
        Me.CreateGraphics.DrawString(kyoristring1, strFonts, Brushes.Blue, 300 + 300 + 9, 300 + 258)
    End Sub

    ''' <summary>
    ''' Repeats the overlay setup from Form1_Load but with offsets 18/255, then draws a fixed blue
    ''' line from the centre to (2,200).
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.AddOwnedForm(My.Forms.Form2)
        My.Forms.Form2.Show()
        My.Forms.Form2.TransparencyKey = Me.BackColor
        My.Forms.Form2.Left = Me.Left + 18
        My.Forms.Form2.Top = Me.Top + 255
        My.Forms.Form2.PictureBox1.CreateGraphics.DrawLine(Pens.Blue, 300, 300, 2, 200)
    End Sub

    ''' <summary>
    ''' Keeps the overlay over PictureBox1 when this form moves; the offsets must match those set in
    ''' Form1_Load.
    ''' </summary>
    Private Sub Form1_Move(sender As Object, e As System.EventArgs) Handles Me.Move
        'Form2の位置を入れる
        My.Forms.Form2.Left = Me.Left + 27
        My.Forms.Form2.Top = Me.Top + 285

    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs)
        MsgBox(ComboBox1.Items)
    End Sub
End Class
