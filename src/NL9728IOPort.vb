' Receives slip data from a serial device block by block and loads it into a DataTable of seven
' string columns. Rcv opens the port, prepares the table and calls ReceiveMain, which runs the
' exchange in order: ReceiveSync waits for an SOH byte, ReceiveHed reads and acknowledges the
' header that carries the block count, and ReceiveDBlock is then called once per expected block
' while ReceiveMain answers each result with ACK or NAK. Accepted blocks go to PuttoCel, which
' splits their text on commas and carriage returns into rows. The parsers share comReadBuf,
' ComReadLen, RcvData and BlkIndex as fields, so each stage continues from the buffer state the
' previous one left. Each waiting loop stops at its next pass once UsrIntFlg is set to 1.
Option Strict Off
Friend Class NL9728IOPort
    Inherits RS232
    Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Long)

    ''' <summary>
    ''' Both values are sent as one-byte replies, and ReceiveDBlock also returns them as result
    ''' codes that ReceiveMain matches in its Select Case.
    ''' </summary>
    Private Const ACK As Byte = &H6S
    Private Const NAK As Byte = &H15S
    Private Const rdBufSize As Integer = 512
    Private Const sdBufSize As Integer = 512
    Private Const intPortOpen As Integer = 1
    Private Const intPortClose As Integer = 0
    Private Comdat As String
    Private Bouddat As Long
    Private Paridat As Byte
    Private Stopdat As Byte
    Private timeout_set_flg As Boolean
    Private intPortCheck As Integer
    ''' <summary>
    ''' comReadBuf holds the latest raw chunk returned by Read and ComReadLen the count of valid
    ''' bytes in it, while RcvData assembles one framed block across chunks.
    ''' </summary>
    Private comReadBuf(rdBufSize - 1) As Byte
    Private comSendBuf(sdBufSize - 1) As Byte
    Private RcvIndex As Integer
    Private RcvData(rdBufSize - 1) As Byte
    ''' <summary>
    ''' Index in RcvData where the next byte of the block being assembled goes; 0 means the parser
    ''' is still looking for the block's start byte.
    ''' </summary>
    Private BlkIndex As Integer
    Private LineIndex As Long
    Private ColIndex As Integer
    Private AckRcvFlg As Boolean
    Private AckSndFlg As Boolean
    ''' <summary>
    ''' Public so other code can set it to 1 to request an abort; UserIntChk clears it back to 0
    ''' when it reports the request.
    ''' </summary>
    Public UsrIntFlg As Integer
    Private ComReadLen As Long
    ''' <summary>
    ''' Counts NAK results in a row within ReceiveMain; any ACK result resets it to 0.
    ''' </summary>
    Private NakCnt As Integer
    Private CurString As String
    Private Dr As DataRow

    Private Comm1RTSEnable As Boolean
    Private Comm1DTREnable As Boolean

    Private txtReadFile As String
    Private intReadFileNum As Integer
    Private intWriteFileNum As Integer

    Private str_data As String
    Private rcv_index As Integer
    Private blk_index As Integer
    Private wrt_index As Integer
    Private line_index As Long
    Private Col_index As Long
    Private escape_flg As Integer
    Private AutoSnd_flg As Integer
    Private ResendCnt As Integer
    Private Ack_rcv_flg As Boolean
    Private Nak_Cnt As Integer
    Private WaitCnt As Integer
    Private Comm1_RTSEnable As Boolean
    Private Comm1_DTREnable As Boolean

    Private mdlstrMenuIndex As String

    'ＲＳ２３２Ｃポート送信
    Private Function SendCom(ByVal Sdata() As Byte, ByVal Leng As Integer) As Boolean
        ' Because Sdata is passed ByVal, the ReDim Preserve below replaces only the local
        ' reference, so the caller's 512-byte comSendBuf keeps its size for later sends.
        Dim b As Long
        b = Leng

        On Error GoTo ErrSnd
        ' Only the first Leng bytes of the buffer are sent.
        ReDim Preserve Sdata(Leng - 1)
        If Not Send(Sdata) Then
            SendCom = False
            Exit Function
        End If
        SendCom = True
        Exit Function

RetSnd:
        Exit Function

ErrSnd:
        ' Any runtime error in the resize or the send lands here; after the message, Resume RetSnd
        ' clears the error and the function returns False.
        MsgBox("予期しないエラー(送信時) #" & Str(Err.Number) & "が発生しました。" & Err.Description, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Err.Description)
        SendCom = False
        Resume RetSnd

    End Function

    '   機能：ＲＳ２３２Ｃデータ受信関数
    Private Function ReceiveCom(ByRef Readbuf() As Byte, ByVal Bufsize As Integer, ByRef ReadLen As Long) As Boolean
        Dim ErrMsg As String
        Try
            ' Read returns how many bytes it placed in Readbuf, and Bufsize is not consulted; an
            ' exception is shown in a message box and turned into False, so callers only see the
            ' Boolean.
            ReadLen = Read(Readbuf)
        Catch MyException As Exception
            ErrMsg = "予期しないエラー(受信) #" & Str(Err.Number) & "が発生しました。" & Err.Description
            MsgBox(ErrMsg, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Err.Description)
            ReceiveCom = False
            Exit Function
        End Try
        ReceiveCom = True
    End Function

    ' 機能：ユーザ割り込みが発生したかをチェック
    Private Function UserIntChk() As Boolean

        '   シフト＋ＥＳＣキーを押された場合
        If UsrIntFlg = intPortOpen Then
            ' Clearing the flag consumes the request, so one abort request ends only the wait loop
            ' that sees it first.
            UsrIntFlg = intPortClose
            UserIntChk = True
        Else
            UserIntChk = False
        End If

    End Function

    '   機能：１バイトデータの伝票形式チェック
    Private Function FormChk1(ByRef Data() As Byte, ByVal SeqNo As Byte) As Integer
        Dim sum As Integer
        ' Byte 1 is the sequence number and byte 2 must be its complement, so the two sum to
        ' exactly 255; e.g. sequence 5 needs byte 2 to be 250.
        sum = Data(1)
        sum = sum + Data(2)

        '   シーケンス番号とNOTチェック
        If sum <> 255 Then
            FormChk1 = -1
            Exit Function
        End If

        ' 1 means the expected block and 0 means the previous sequence number, which ReceiveDBlock
        ' treats as a repeat; e.g. with SeqNo 5, byte 1 of 5 gives 1 and byte 1 of 4 gives 0.
        If Data(1) = SeqNo Then
            FormChk1 = 1
        ElseIf Data(1) = SeqNo - 1 Then
            FormChk1 = 0
        Else
            FormChk1 = -1
        End If
    End Function

    '   機能：チェックサムコード形式チェック
    Private Function FormChk2(ByRef Data() As Byte, ByVal Leng As Integer) As Boolean
        Dim Chsum As Byte
        Dim Sum As Integer
        Dim index As Integer

        Chsum = 0
        ' Data(0) through Data(Leng - 1) are summed modulo 256 and compared with the byte at Leng,
        ' so the array must hold at least Leng + 1 bytes; e.g. bytes 1, 200 and 100 sum to 301, so
        ' Data(3) must be 45.
        Sum = 0

        '   チェックサムコード作成
        For index = 0 To Leng - 1
            Sum = Sum + Data(index)
            Sum = Sum Mod 256
        Next index
        Chsum = CByte(Sum)

        '   チェックサム照合
        If Chsum = Data(Leng) Then
            FormChk2 = True
        Else
            FormChk2 = False
        End If
    End Function

    '機能：受信同期処理　　
    Private Function ReceiveSync() As Boolean
        ' This local hides the field of the same name and starts False, and TimeoutTime starts at
        ' the default Date, so the first pass only reads; the one-second test then sets the flag,
        ' and the next pass sends byte 5 and restarts the clock, repeating every second without an
        ' SOH.
        Dim timeout_set_flg As Boolean
        Dim CntChk As Integer
        Dim index As Integer
        Dim PrevReadBuf() As Byte
        Dim TimeoutTime As Date

        'データ要素数０に充填
        CntChk = 0

        PrevReadBuf = New Byte((rdBufSize) - 1) {}

        '   SYNC 受信
        Do

            'データ要素数
            CntChk = CntChk + 1

            '   ユーザ割り込み発生チェック
            PrevReadBuf = comReadBuf
            If UserIntChk() Then
                ReceiveSync = False
                Exit Function
            End If

            '   SYNC 送信
            If timeout_set_flg Then
                comSendBuf(0) = 5
                If Not SendCom(comSendBuf, 1) Then
                    GoTo ErrRtn
                End If
                timeout_set_flg = False
                TimeoutTime = Now
            End If

            '   データ受信処理
            If Not ReceiveCom(comReadBuf, rdBufSize, ComReadLen) Then
                GoTo ErrRtn
            End If

            index = 0
            Do

                'データ有無（受信）
                If ComReadLen > index And ComReadLen > 0 Then
                    If comReadBuf(index) = &H1S Then
                        GoTo RetRtn
                    End If
                Else
                    Exit Do
                End If
                index = index + 1
            Loop

            'タイムアウト判定（１秒後の設定）
            If Now > TimeoutTime.AddSeconds(1) Then
                timeout_set_flg = True
            End If

            ' DoEvents keeps the window message queue running while this loop spins; nothing else
            ' ends it but an SOH, a failed send or read, or the user interrupt.
            System.Windows.Forms.Application.DoEvents()

        Loop


RetRtn:
        '   SYNC 受信
        ReceiveSync = True

        Exit Function

ErrRtn:
        '  SYNC受信エラー
        ReceiveSync = False
        Exit Function
    End Function

    '機能：ヘッダー受信処理　
    Private Function ReceiveHed(ByRef DataCnt As Integer) As Boolean

        '   初期化処理
        AckSndFlg = False

        '   ヘッダー受信
        Do
            If UserIntChk() Then
                ReceiveHed = False
                Exit Function
            End If

            ' The first pass parses the chunk ReceiveSync already read and each later pass the
            ' chunk read at the foot of the loop, from index 0, so bytes before the SOH are skipped
            ' by the BlkIndex = 0 test.
            If ComReadLen > 0 Then
                ' RcvIndex restarts per chunk but BlkIndex does not, so a header split over two
                ' reads is completed from the next chunk.
                RcvIndex = 0
                Do
                    If ComReadLen - 1 < RcvIndex Then
                        Exit Do
                    End If

                    If BlkIndex = 0 Then
                        If comReadBuf(RcvIndex) = &H1S Then
                            RcvData(0) = comReadBuf(RcvIndex)
                            BlkIndex = 1
                        End If
                    Else
                        RcvData(BlkIndex) = comReadBuf(RcvIndex)

                        If BlkIndex = 2 Then
                            ' The header must carry sequence 0; anything else, including a bad
                            ' complement, restarts the search for SOH at the next byte.
                            If FormChk1(RcvData, 0) <> 1 Then
                                BlkIndex = 0
                            End If
                        End If

                        ' After a failed check BlkIndex stays 0, so the next byte is searched for SOH.
                        If BlkIndex <> 0 Then BlkIndex = BlkIndex + 1

                        ' A header is 11 bytes, indexes 0 to 10, with the checksum at index 10
                        ' taken over bytes 0 to 9.
                        If BlkIndex = 11 Then
                            '   チェックサムチェック
                            If FormChk2(RcvData, 10) Then
                                ' The block count is little-endian in bytes 7 and 8; e.g. byte 7 =
                                ' 44 and byte 8 = 1 give 1 * 256 + 44 = 300 blocks.
                                DataCnt = RcvData(8)
                                DataCnt = DataCnt * 256
                                DataCnt = DataCnt + RcvData(7)
                                AckSndFlg = True
                                Exit Do
                            Else
                                '   ＮＡＫ送信
                                comSendBuf(0) = NAK
                                If Not SendCom(comSendBuf, 1) Then
                                    GoTo ErrRtn
                                End If
                                ' After a checksum failure the NAK goes out at once and parsing
                                ' resumes in the same chunk, looking for a fresh SOH.
                                BlkIndex = 0
                            End If
                        End If
                    End If
                    RcvIndex = RcvIndex + 1
                Loop
            End If

            If AckSndFlg Then
                Exit Do
            End If

            '   データ受信処理
            If Not ReceiveCom(comReadBuf, rdBufSize, ComReadLen) Then
                GoTo ErrRtn
            End If

            System.Windows.Forms.Application.DoEvents()
        Loop

        '   ＡＣＫ送信
        comSendBuf(0) = ACK
        ' ACK is sent only after a header has passed both checks; each failed checksum before that
        ' was already answered with NAK.
        If Not SendCom(comSendBuf, 1) Then
            GoTo ErrRtn
        End If

        ReceiveHed = True

        Exit Function

ErrRtn:
        '   ヘッダー受信エラー
        ReceiveHed = False
        Exit Function

    End Function

    '機能：データ受信処理　
    Private Function ReceiveDBlock(ByVal SeqNo As Integer, ByRef RtrFlg As Boolean, ByRef DataLen As Integer) As Integer
        Dim AckNack As Boolean
        Dim NakFlg As Boolean
        Dim FrmChkRtn As Integer
        Dim TimeoutTime As Date
        Dim FormChk2Rtn As Boolean

        ' Returns ACK or NAK for ReceiveMain to send back, or -1 on user interrupt or read
        ' failure; RtrFlg marks a repeated block and DataLen ends as the index of its checksum
        ' byte.
        AckNack = False
        NakFlg = False
        RtrFlg = False

        '   起動時間を記録しておく
        TimeoutTime = Now

        '   初期化処理
        BlkIndex = 0

        Do
            '   ユーザ割り込み発生チェック
            If UserIntChk() Then
                ReceiveDBlock = -1
                Exit Function
            End If

            If Not ReceiveCom(comReadBuf, rdBufSize, ComReadLen) Then
                ReceiveDBlock = -1
                Exit Function
            End If

            If ComReadLen > 0 Then
                RcvIndex = 0
                Do
                    If ComReadLen - 1 < RcvIndex Then
                        Exit Do
                    End If

                    If BlkIndex = 0 Then
                        If comReadBuf(RcvIndex) = &H2S Then
                            RcvData(0) = comReadBuf(RcvIndex)
                            BlkIndex = 1
                        End If
                    Else
                        RcvData(BlkIndex) = comReadBuf(RcvIndex)

                        If BlkIndex = 2 Then
                            ' Result 0 is the previous sequence number: the block is still read
                            ' and checked, but RtrFlg tells ReceiveMain not to store it again.
                            FrmChkRtn = FormChk1(RcvData, CByte(SeqNo))
                            If FrmChkRtn = 0 Then
                                RtrFlg = True
                            ElseIf FrmChkRtn <> 1 Then
                                BlkIndex = 0
                            End If
                        End If

                        If BlkIndex = 4 Then
                            ' Bytes 3 and 4 give the payload length, little-endian, and adding 6
                            ' gives the checksum index; e.g. 100 and 0 give DataLen 106, so bytes
                            ' 0 to 106 are collected and the checksum covers 0 to 105.
                            DataLen = RcvData(4)
                            DataLen = DataLen * 256
                            DataLen = DataLen + RcvData(3) + 6
                            ' A checksum index past 511 would not fit in RcvData, so the block is
                            ' refused with NAK without reading the rest.
                            If DataLen > rdBufSize - 1 Then
                                NakFlg = True
                                AckNack = True
                                BlkIndex = 0
                                Exit Do
                            End If
                        End If

                        ' After a failed check BlkIndex stays 0, so the next byte is searched for STX.
                        If BlkIndex <> 0 Then BlkIndex = BlkIndex + 1

                        If BlkIndex > 9 Then
                            ' BlkIndex has already moved past the byte just stored, so BlkIndex >
                            ' DataLen means the checksum byte is in; the outer test keeps
                            ' completion from being checked before 10 bytes are stored.
                            If BlkIndex > DataLen Then
                                FormChk2Rtn = FormChk2(RcvData, DataLen)
                                If Not FormChk2Rtn Then
                                    NakFlg = True
                                End If
                                AckNack = True
                                BlkIndex = 0
                                ' Any bytes left in this chunk are not parsed, since the next call
                                ' begins with a fresh read.
                                Exit Do
                            End If
                        End If
                    End If
                    RcvIndex = RcvIndex + 1
                Loop
            Else
                ' The one-second limit counts from the start of the call and is tested only when a
                ' read returns nothing; once passed, the result is NAK even if part of a block has
                ' arrived.
                If Now > TimeoutTime.AddSeconds(1) Then
                    AckNack = True
                    NakFlg = True
                End If
            End If

            If AckNack Then
                If NakFlg Then
                    ReceiveDBlock = NAK
                    Exit Function
                Else
                    ReceiveDBlock = ACK
                    Exit Function
                End If
            End If

            System.Windows.Forms.Application.DoEvents()
        Loop
    End Function

    ''機能：伝票データ受信（メイン処理）
    Private Function ReceiveMain(ByRef DT As DataTable) As Boolean
        Dim DataCnt As Integer
        Dim DataLen As Integer
        Dim DataNrmFlg As Integer
        Dim RtryFlg As Boolean
        Dim SeqNo As Integer
        Dim BlkCnt As Integer
        Dim AckFlg As Boolean
        Dim ErrMsg As String

        BlkIndex = 0
        RcvIndex = 0
        BlkCnt = 0
        CurString = ""
        AckFlg = True

        NakCnt = 0

        '   SYNC受信
        On Error GoTo ErrGet

        If Not ReceiveSync() Then
            ReceiveMain = False
            Exit Function
        End If

        '  ヘッダー受信　
        If Not ReceiveHed(DataCnt) Then
            ReceiveMain = False
            Exit Function
        End If

        SeqNo = 0
        ' Runs while fewer than DataCnt blocks are stored; with DataCnt 0 the loop is skipped and
        ' byte 4 is sent at once.
        Do Until DataCnt < BlkCnt + 1

            '   データブロック受信
            DataNrmFlg = ReceiveDBlock(SeqNo, RtryFlg, DataLen)

            Select Case DataNrmFlg

                Case -1 '異常
                    ReceiveMain = False
                    GoTo ErrRtn

                Case NAK
                    ' NakCnt counts NAKs already sent in a row, so the first four NAK results each
                    ' send a NAK and the fifth in a row sends byte 4 and ends the transfer.
                    If NakCnt > 3 Then
                        comSendBuf(0) = &H4
                        If SendCom(comSendBuf, 1) = False Then
                            GoTo ErrGet
                        End If
                        MsgBox("NAK ３回送信により通信を切断します", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Err.Description)
                        ReceiveMain = False
                        GoTo ErrRtn
                    End If

                    comSendBuf(0) = NAK
                    NakCnt = NakCnt + 1
                    If Not SendCom(comSendBuf, 1) Then
                        GoTo ErrGet
                    End If

                Case ACK
                    ' A repeated block is acknowledged again but not stored, so the table gets no
                    ' duplicate rows and SeqNo stays on the block still expected.
                    If Not RtryFlg Then
                        PuttoCel(RcvData, DataLen, DT)
                        BlkCnt = BlkCnt + 1
                        ' SeqNo wraps after 255 because ReceiveDBlock passes it to FormChk1 as a
                        ' Byte; e.g. the block after 255 is expected as 0.
                        SeqNo = (SeqNo + 1) Mod 256
                    End If
                    NakCnt = 0

                    comSendBuf(0) = ACK
                    If Not SendCom(comSendBuf, 1) Then
                        GoTo ErrGet
                    End If
            End Select

        Loop

        ' Byte 4 follows the last block; it is the same byte sent when the NAK limit aborts the
        ' transfer.
        comSendBuf(0) = &H4
        If Not SendCom(comSendBuf, 1) Then
            GoTo ErrGet
        End If

        ReceiveMain = True
        Exit Function

ErrGet:
        ErrMsg = "予期しないエラー(受信時) #" & Str(Err.Number) & "が発生しました。" & Err.Description
        MsgBox(ErrMsg, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Err.Description)
        ReceiveMain = False
        ' A failed send comes here by GoTo with no error raised, and Resume would raise one.
        If Err.Number = 0 Then GoTo ErrRtn
        Resume ErrRtn

ErrRtn:
        Close()
        Exit Function
    End Function

    '機能：項目データをセルに置き換える
    Private Sub PuttoCel(ByRef InData() As Byte, ByVal Leng As Integer, ByRef DT As DataTable)
        ' Dr is a field, so a record cut off at the end of a block keeps its earlier fields; a new
        ' row is started only while no field of the record is stored yet.
        If ColIndex = 0 Then Dr = DT.NewRow
        Dim commacnt As Integer
        Dim loopcnt As Integer
        Dim data As Long
        Dim delmode As Boolean

        '   １行のデータを項目ごとにセルに置き換える
        commacnt = 0
        ' Record text starts at index 8; CurString, ColIndex and Dr are fields, so a record cut off
        ' at the end of a block continues in the next one.
        For loopcnt = 8 To Leng - 2
            '   文字列保存
            If CurString = "" Then
                ' The loop stops at Leng - 2, so neither index Leng - 1 nor the checksum at Leng
                ' is read as text; delmode is cleared whenever the field is empty at the top of a
                ' pass.
                delmode = False
            End If

            ' A comma ends a field in the current column, and a CR stores the last field, adds the
            ' row and starts another, so each CR-terminated record becomes one row; e.g. "A,B"
            ' then CR fills columns 0 and 1.
            If InData(loopcnt) = &H2CS Then
                commacnt = commacnt + 1
                Dr.Item(ColIndex) = CurString
                CurString = ""
                ColIndex = ColIndex + 1
            ElseIf InData(loopcnt) = &HDS Then
                Dr.Item(ColIndex) = CurString
                CurString = ""
                LineIndex = LineIndex + 1
                DT.Rows.Add(Dr)
                ColIndex = 0
                Dr = DT.NewRow
            Else
                ' A zero byte sets delmode, which drops the rest of a field that already has text;
                ' if the field is still empty the flag is cleared on the next pass, so leading
                ' zero bytes are only skipped, and as a local it does not carry over to the next
                ' block.
                If InData(loopcnt) = &H0S Then
                    delmode = True
                End If

                If InData(loopcnt) > &H1FS And Not delmode Then
                    ' 半角カナコード変換
                    If InData(loopcnt) < &H81S Then  ' カナ
                        CurString = CurString & Chr(InData(loopcnt))
                    ElseIf InData(loopcnt) > &H9FS And InData(loopcnt) < &HE0S Then '全角変換
                        CurString = CurString & Chr(InData(loopcnt))
                    Else
                        data = InData(loopcnt)
                        data = 256 * data

                        ' Advancing the loop counter here consumes the trail byte so Next skips
                        ' past it; a lead byte at Leng - 2 takes its trail byte from Leng - 1.
                        loopcnt = loopcnt + 1
                        data = data + InData(loopcnt)

                        CurString = CurString & Chr(data)
                    End If
                End If
            End If
        Next loopcnt
    End Sub

    '機能：受信処理
    Public Function Rcv(ByVal strPortName As String, ByRef DT As DataTable) As Boolean

        Dim rtn As Boolean

        Connect(strPortName, 115200, 8, 0, 0)
        mdlstrMenuIndex = "0"

        comReadBuf = Nothing
        ' Counters and the column position are reset here because PuttoCel and the parsers keep
        ' them in fields across calls; LineIndex then counts rows added by this transfer.
        RcvIndex = 0

        ComReadLen = 0

        NakCnt = 0
        UsrIntFlg = 0

        LineIndex = 0
        ColIndex = 0

        ' GetDT adds the seven columns, so DT must not already hold columns of those names, since
        ' DataColumnCollection.Add raises an error for a duplicate name.
        GetDT(DT)

        '機能：受信処理
        rtn = ReceiveMain(DT)

        '   シャットダウン処理
        If rtn = False Then
            ' Both paths close the port; only success returns True, and the failure path ends with
            ' the default False.
            Close()
        Else
            Close()
            Return True
        End If
    End Function
    Private Sub GetDT(ByRef DT As DataTable)

        ' PuttoCel fills columns by position in this order, so the first field of each record goes
        ' to column 0 and at most seven comma-separated fields fit a row.
        DT.Columns.Add("機器ID", GetType(String))
        DT.Columns.Add("担当CD", GetType(String))
        DT.Columns.Add("年月日", GetType(String))
        DT.Columns.Add("時刻", GetType(String))
        DT.Columns.Add("品番", GetType(String))
        DT.Columns.Add("棚番", GetType(String))
        DT.Columns.Add("数量", GetType(String))

    End Sub
End Class
