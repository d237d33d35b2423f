' Queries the MINENIA server for one patient over TCP and copies the returned record fields into
' shared strMC_ variables. The server first receives a mode string. When it asks for SQL, it gets
' the patient-ID query. Each record it sends is parsed by Set_Data and answered with a NEXT token,
' and the exchange ends on END, an SQL error or an unknown reply. The connection lives in
' form-level fields, so FormClosing can still send END if the form closes mid-session.
Option Explicit On
Imports System.Net.Sockets
''' <summary>
''' Runs one patient query against the MINENIA server once shown, over a text TCP protocol, then
''' closes itself.
''' </summary>
Public Class frmNewveIjiDB_Atamagaki
  Dim objNetStream As NetworkStream       ' ネットワークストリーム
  Dim objTcpClient As TcpClient           ' TCPClient
  Dim blnConnect As Boolean = False       ' 通信状態
  Dim strSendData As String = ""          ' ソケット通信データ
  ''' <summary>
  ''' The mode string is sent right after connecting, before the SQL held in strSendData.
  ''' </summary>
  Dim strSendModeData As String = ""      ' ソケット通信データ(MODE)
  ''' <summary>
  ''' Stays 0 until the SQL has been sent once, then becomes 1. Any later SQL request is answered
  ''' with NEXT instead of resending the query.
  ''' </summary>
  Dim intSendMode As Integer = 0          ' ソケット通信時モード


  Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
    Me.Close()
  End Sub

  Private Sub frmNewveIjiDB_Atamagaki_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    Try
      ' If the form closes while the socket is still open, the server is sent END before the
      ' client closes. Any exception here is ignored, including one raised when objTcpClient was
      ' never created.
      If objTcpClient.Connected = True Then
        '通信中の場合
        Dim sendBytes As Byte() = System.Text.Encoding.Default.GetBytes(mcIjiDBEND)
        objNetStream.Write(sendBytes, 0, sendBytes.Length)
        objTcpClient.Close()
      End If
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Starting once shown means the form needs no user input and closes when cmdStart_Click returns;
  ''' during Load the button is not yet visible and PerformClick would do nothing.
  ''' </summary>
  Private Sub frmNewveIjiDB_Atamagaki_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    'ソフトアイコンの設定
    Me.Icon = frmMain.Icon
    '起動後開始ボタンの処理を行う
    cmdStart.PerformClick()
  End Sub

  '****************************************
  '*　開始ボタンクリック処理
  '****************************************
  Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
    ' A reply longer than 256 bytes arrives over several reads that are appended to
    ' strReceiveData. For example, a 300-byte record is read as 256 bytes and then 44 bytes before
    ' it is classified.
    Dim receiveBytes(255) As Byte      '受信用のByte配列(256バイト)
    Dim n As Integer                   '受信サイズ
    Dim strReceiveData As String = ""   '受信したデータ
    Dim intReceiveCounter As Integer = 0 '読み込み回数
    Dim sendBytes As Byte()            '送信用のByte配列

    '表示初期化
    lbCount.Text = CStr(0)
    lbMsg.Visible = True
    lbTitle.Visible = True
    lbCount.Visible = True

    ' Sent first; the query itself waits for the server's SQL request.
    strSendModeData = Create_MODE(1, 2, 0, 1, 0)

    ' The query is built from strGetKanjyaCode; a new TcpClient is created on every start.
    strSendData = Create_SQL_Kanjya_ID(strGetKanjyaCode)
    intSendMode = 0

    objTcpClient = New System.Net.Sockets.TcpClient
    With objTcpClient
      Try
        '指定したホストのポートに接続する
        objTcpClient.Connect(strHostAddress, intPortNumber)
        'NetworkStreamを取得する
        objNetStream = .GetStream()

        With objNetStream
          'ModeもSend
          sendBytes = System.Text.Encoding.Default.GetBytes(strSendModeData)
          .Write(sendBytes, 0, sendBytes.Length)
          'Recive
          While True
            ' When no bytes are pending, the text gathered so far is treated as one complete
            ' message and handled below.
            If .DataAvailable Then
              '受信データあり
              'データの読み込み
              n = .Read(receiveBytes, 0, receiveBytes.Length)
              strReceiveData += System.Text.Encoding.Default.GetString(receiveBytes, 0, n)
            Else
              '受信データなし
              If strReceiveData Is Nothing = False Then
                '入力文字列ありの場合
                Debug.Print("2-" + strReceiveData + vbCrLf)
                If strReceiveData.Length > 20 Then
                  ' データが送られてきた場合（バイト数を見て判定している為、エラーなどで20バイト以上の処理が返ってきた場合は処理が失敗します）
                  ' カウントアップ
                  intReceiveCounter += 1
                  lbCount.Text = CStr(intReceiveCounter)
                  ' 処理
                  Call Set_Data(strReceiveData)
                  ' 次行をもらう場合
                  strReceiveData = ""
                  ' After each record, NEXT asks the server for the following row.
                  sendBytes = System.Text.Encoding.Default.GetBytes(mcIjiDBNEXT)
                  .Write(sendBytes, 0, sendBytes.Length)
                  ' 一度停止
                  System.Threading.Thread.Sleep(500)
                Else
                  ' On END from the server, END is echoed back before the stream closes.
                  If strReceiveData = mcIjiDBEND Then
                    strReceiveData = ""
                    sendBytes = System.Text.Encoding.Default.GetBytes(mcIjiDBEND)
                    .Write(sendBytes, 0, sendBytes.Length)
                    .Close()
                    Exit While
                  ElseIf strReceiveData = mcIjiDBSQL_NEXT Then
                    ' SQL文要求の場合
                    If intSendMode = 0 Then
                      strReceiveData = ""
                      ' SQL送る
                      ' SQL送り
                      ' SQLの文章を送る
                      sendBytes = System.Text.Encoding.Default.GetBytes(strSendData)
                      .Write(sendBytes, 0, sendBytes.Length)
                      intSendMode = 1
                    Else
                      ' 副作用発現状況取得から抜けた場合
                      strReceiveData = ""
                      ' 送り
                      sendBytes = System.Text.Encoding.Default.GetBytes(mcIjiDBNEXT)
                      .Write(sendBytes, 0, sendBytes.Length)
                    End If
                    'Loop Continue
                  ElseIf strReceiveData = mcIjiDBSQL_ERR Then
                    '送信したSQL文が誤りであったとき
                    strReceiveData = ""
                    ' After this notice the session ends the same way as for END.
                    MessageBox.Show("送信したSQL文が誤りです", "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    sendBytes = System.Text.Encoding.Default.GetBytes(mcIjiDBEND)
                    .Write(sendBytes, 0, sendBytes.Length)
                    .Close()
                    Exit While
                  ElseIf strReceiveData = mcIjiDBNEXT Then
                    ' 次への合図の場合
                    strReceiveData = ""
                  ElseIf strReceiveData = mcIjiDBSAK_INT Then
                    ' 所定外のレコードがあった場合
                    strReceiveData = ""
                    ' 送り
                    sendBytes = System.Text.Encoding.Default.GetBytes(mcIjiDBNEXT)
                    .Write(sendBytes, 0, sendBytes.Length)
                  ElseIf strReceiveData.Length <> 0 Then
                    'その他のデータが返ってきた場合
                    sendBytes = System.Text.Encoding.Default.GetBytes(mcIjiDBEND)
                    .Write(sendBytes, 0, sendBytes.Length)
                    .Close()
                    MessageBox.Show("何らかのエラーが発生しました。" + strReceiveData, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    strReceiveData = ""
                    Exit While
                  ElseIf objTcpClient.Client.Poll(0, SelectMode.SelectRead) AndAlso objTcpClient.Available = 0 Then
                    ' 何も届かないまま相手が切断した場合（END もエラーも来ない）
                    Throw New System.IO.IOException("MINENIAとの接続が切断されました。")
                  End If
                  ' 一度停止
                  System.Threading.Thread.Sleep(500)
                End If
              End If
            End If
            ' The loop runs on the UI thread, so DoEvents lets lbCount repaint and the form stay
            ' responsive while the loop polls.
            System.Windows.Forms.Application.DoEvents()
          End While
        End With

      Catch ex As Exception
        ' Connection failures, stream errors and the disconnect raised above all end up here as a
        ' message box.
        MessageBox.Show(ex.Message)
      End Try
      ' The client is closed on every path, whether the loop ended normally or through an
      ' exception.
      .Close()
    End With

    lbMsg.Visible = False

    ' The form closes once the query finishes, so each showing runs exactly one query.
    Me.Close()
  End Sub

  '***************************************
  '*　データの振り分け処理
  '***************************************
  Private Sub Set_Data(ByVal strwData As String)
    Dim strwSUB As String = ""
    Dim lngwLen As Integer = 0
    Try
      ' Fields are code, kana, name, birth date, sex; the first 15 characters of field 0 are
      ' skipped. A date "2001. 3. 5" becomes "2001/03/05". A short record clears all five fields,
      ' so no field keeps an earlier record's value.
      strMC_Data = Split(strwData, ",", , CompareMethod.Binary)
      lngwLen = strMC_Data(0).Length
      ' If field 0 is 15 characters or shorter, or there are fewer than five fields, an exception
      ' is thrown and the catch block clears the fields.
      strMC_PatientCode = strMC_Data(0).Substring(15, lngwLen - 15).Trim
      strMC_PatientKana = strMC_Data(1).Trim
      strMC_PatientName = strMC_Data(2).Trim
      strMC_PatientSex = strMC_Data(4).Trim
      ' The dots become slashes first, and the padding spaces become zeros on the next step.
      strwSUB = strMC_Data(3).Replace(".", "/").Trim
      ' yyyy/mm/dd形式にする
      strMC_PatientBirthday = strwSUB.Replace(" ", "0")
    Catch ex As Exception
      Call Clear_Kanjya()
    End Try
  End Sub
End Class
