' Wraps a Win32 serial port handle through kernel32 calls. Connect opens the port with CreateFile,
' copies the driver's current DCB, overwrites the baud rate, data bits, parity and stop bits, and
' sets timeouts that make reads return at once. Send and Read then pass byte arrays straight to
' WriteFile and ReadFile on that same handle, and Close releases it. The handle lives in one field
' shared by every method, so Connect must succeed before Send or Read is used. Send, Read and
' Close lock on the instance, but Connect takes no lock.
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices

Public Class RS232

    ''' <summary>
    ''' These values match the codes that the Win32 DCB Parity and StopBits fields expect, and
    ''' Connect writes them straight into the structure. For example, Connect("COM2", 19200, 8,
    ''' EVENPARITY, ONESTOPBIT) sets Parity = 2 and StopBits = 0.
    ''' </summary>
    Public Const NOPARITY As Integer = 0
    Public Const EVENPARITY As Integer = 2
    Public Const ODDPARITY As Integer = 1
    Public Const ONESTOPBIT As Integer = 0
    Public Const ONE5STOPBITS As Integer = 1
    Public Const TWOSTOPBITS As Integer = 2

    ''' <summary>
    ''' As an Integer, &amp;H80000000 is negative but keeps the same bit pattern, so GENERIC_READ Or
    ''' GENERIC_WRITE gives &amp;HC0000000, which requests both read and write access.
    ''' </summary>
    Private Const GENERIC_READ As Integer = &H80000000
    Private Const GENERIC_WRITE As Integer = &H40000000
    Private Const OPEN_EXISTING As Integer = 3
    Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80

    ''' <summary>
    ''' Only Connect writes this handle, and every other member uses it; it is IntPtr.Zero before
    ''' Connect runs and -1 after a failed CreateFile.
    ''' </summary>
    Private hSerialPort As IntPtr ' デバイスのファイルポインタ入れる

    ''' <summary>
    ''' The field order and sizes mirror the Win32 DCB layout so GetCommState and SetCommState can
    ''' marshal it ByRef. fBitFields packs all the single-bit flags, such as binary mode and flow
    ''' control, into one Integer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure DCB
        Dim DCBlength As Integer
        Dim BaudRate As Integer
        Dim fBitFields As Integer
        Dim wReserved As Short
        Dim XonLim As Short
        Dim XoffLim As Short
        Dim ByteSize As Byte
        Dim Parity As Byte
        Dim StopBits As Byte
        Dim XonChar As Byte
        Dim XoffChar As Byte
        Dim ErrorChar As Byte
        Dim EofChar As Byte
        Dim EvtChar As Byte
        Dim wReserved1 As Short
    End Structure


    ''' <summary>
    ''' Holds five 32-bit values in the order Win32 COMMTIMEOUTS defines, all in milliseconds.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure COMMTIMEOUTS

        Dim ReadIntervalTimeout As Integer
        Dim ReadTotalTimeoutMultiplier As Integer
        Dim ReadTotalTimeoutConstant As Integer
        Dim WriteTotalTimeoutMultiplier As Integer
        Dim WriteTotalTimeoutConstant As Integer
    End Structure

    Private Declare Auto Function CreateFile Lib "kernel32.dll" _
        (ByVal lpFileName As String, _
         ByVal dwDesiredAccess As Integer, _
         ByVal dwShareMode As Integer, _
         ByVal lpSecurityAttributes As IntPtr, _
         ByVal dwCreationDisposition As Integer, _
         ByVal dwFlagsAndAttributes As Integer, _
         ByVal hTemplateFile As IntPtr) _
        As IntPtr
    ' ファイルを開く、またはCOMポートを開く

    Private Declare Auto Function GetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, _
    ByRef lpDCB As DCB) As Boolean
    ' RS232Cポートの設定情報を読み込む

    Private Declare Auto Function SetCommState Lib "kernel32.dll" (ByVal nCid As IntPtr, _
    ByRef lpDCB As DCB) As Boolean
    ' RS232Cポートの設定情報を書き込む

    Private Declare Auto Function GetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, _
    ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean
    ' RS232Cポートの時間情報を読み込む

    Private Declare Auto Function SetCommTimeouts Lib "kernel32.dll" (ByVal hFile As IntPtr, _
   ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean
    ' RS232Cポートの時間情報を書き込む
    '   http://msdn.microsoft.com/library/ja/jpfileio/html/14c8c88b-2127-4a31-9b9e-22d1e30708cb.htm  参照

    Private Declare Auto Function WriteFile Lib "kernel32.dll" _
  (ByVal hFile As IntPtr, _
 ByVal lpBuffer() As Byte, _
 ByVal nNumberOfBytesToWrite As Integer, _
 ByRef lpNumberOfBytesWritten As Integer, _
 ByVal lpOverlapped As IntPtr) _
 As Boolean
    ' ファイルに書き込むか、COMポートに書き込む
    ' http://msdn.microsoft.com/library/ja/jpfileio/html/9d4f75f5-462f-47d6-a2ba-a46bbb9af2c6.htm 参照

    Private Declare Auto Function ReadFile Lib "kernel32.dll" _
(ByVal hFile As IntPtr, _
ByVal lpBuffer() As Byte, _
ByVal nNumberOfBytesToRead As Integer, _
ByRef lpNumberOfBytesRead As Integer, _
ByVal lpOverlapped As IntPtr) _
As Boolean
    ' ファイル、またはCOMポートから読み込む

    Private Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean
    ' ファイレポインタを閉じる

    Private Declare Auto Function ClearCommError Lib "kernel32.dll" (ByVal hFile As Integer, ByVal lpErrors As Integer, ByVal l As Integer) As Integer

    'RS232Cポート オープン
    Public Function Connect() As Boolean
        ' ｺｰﾄﾞの方でデフォルトを指定したい場合は、ここに引数を追加した関数を実装する

        Return Connect("COM1", 9600, 8, 0, 0)
    End Function

    '文字列だけの場合、ここに記載なしも可
    Public Function Connect(ByVal PortNum As String) As Boolean
        ' ｺｰﾄﾞの方でデフォルトを指定したい場合は、ここに引数を追加した関数を実装する

        Return Connect(PortNum, 9600, 8, 0, 0)
    End Function

    ''' <summary>
    ''' Opens the port for exclusive use (share mode 0), so a port already held by another process
    ''' fails here. Returns False at the first failing step, closing the port if it was opened.
    ''' </summary>
    Public Function Connect(ByVal PortNum As String, _
        ByVal BaudRate As Integer, _
                    ByVal ByteSize As Byte, _
                    ByVal Parity As Integer, _
                    ByVal StopBit As Integer) As Boolean
        '                      引数: キャストOFF 
        ' パリティ
        '    Parity = 0   NOPARITY  パリティ なし
        '    Parity = 1   ODDPARITY  奇数パリティ
        '    Parity = 2   EVENPARITY 偶数パリティ
        ' ストップ・ビット
        '   StopBit = 0   ONESTOPBIT  ストップビットは1。
        '   StopBit = 1   ONE5STOPBITS ストップビットは1.5。
        '   StopBit = 2   TWOSTOPBITS ストップビットは2。

        'CreateFileを呼び出して通信ポートを開く
        hSerialPort = CreateFile(PortNum, _
                                 GENERIC_READ Or GENERIC_WRITE, _
                                 0, _
                                 IntPtr.Zero, _
                                 OPEN_EXISTING, _
                                 FILE_ATTRIBUTE_NORMAL, _
                                 IntPtr.Zero)

        '通常の通信ポートでは発生しない
        If hSerialPort.ToInt32 = -1 Then
            ' -1 is INVALID_HANDLE_VALUE, which CreateFile returns on failure, for example when
            ' the name does not exist or another process holds the port; no handle was opened, so
            ' nothing is closed.
            Return False
        End If

        'デバイスの現在の設定を取得する
        Dim udtDCB As DCB
        ' Reading the current state first fills DCBlength and fBitFields, so the later
        ' SetCommState keeps the driver's flow-control and other flag settings and only the four
        ' fields below change.
        If Not GetCommState(hSerialPort, udtDCB) Then
            Close()
            Return False
        End If

        'デバイスの設定を行う
        udtDCB.BaudRate = BaudRate
        ' With the shorter overloads this gives 9600 baud, 8 data bits, no parity and one stop
        ' bit.
        udtDCB.ByteSize = ByteSize
        ' Parity and StopBit arrive as Integer parameters and are narrowed to Byte here by
        ' implicit conversion.
        udtDCB.Parity = Parity
        udtDCB.StopBits = StopBit

        If Not SetCommState(hSerialPort, udtDCB) Then
            Close()
            Return False
        End If

        'デバイスのタイムアウト係数を取得する
        Dim udtCommTimeouts As COMMTIMEOUTS
        If Not GetCommTimeouts(hSerialPort, udtCommTimeouts) Then
            Close()
            Return False
        End If

        ' -1 is MAXDWORD. With both total read timeouts at 0, this tells ReadFile to return at
        ' once with whatever bytes are already buffered, possibly none, instead of waiting.
        udtCommTimeouts.ReadIntervalTimeout = -1
        udtCommTimeouts.ReadTotalTimeoutConstant = 0
        udtCommTimeouts.ReadTotalTimeoutMultiplier = 0

        '書込時のタイムアウト係数
        udtCommTimeouts.WriteTotalTimeoutConstant = 0
        ' With both write values at 0, no total write timeout applies, so WriteFile in Send waits
        ' until the whole buffer has been written.
        udtCommTimeouts.WriteTotalTimeoutMultiplier = 0

        'デバイスの設定を行う
        If Not SetCommTimeouts(hSerialPort, udtCommTimeouts) Then
            Close()
            Return False
        End If

        ' The port is now open and configured, and hSerialPort stays valid for Send, Read and
        ' Close.
        Return True
    End Function

    'データ送信
    <MethodImpl(MethodImplOptions.Synchronized)> _
    Public Function Send(ByRef strSend As Byte()) As Boolean
        '送信するデータはバイト配列です。
        ' ファイル、またはCOMポートに書き込む
        Dim byBuff() As Byte = strSend

        ' Receives the count that WriteFile reports; Send judges success only by WriteFile's
        ' Boolean result.
        Dim lngByteWrite As Integer
        If Not WriteFile(hSerialPort, _
                         byBuff, _
                         byBuff.Length, _
                         lngByteWrite, _
                         IntPtr.Zero) Then

            Return False
        End If

        Return True
    End Function

    'データ読み込み
    <MethodImpl(MethodImplOptions.Synchronized)> _
    Public Function Read(ByRef str As Byte()) As Long
        ' Synchronized on Send, Read and Close locks the RS232 instance, so only one of these
        ' calls runs at a time on a given object.
        Dim lngByteRead As Integer
        ' A fresh 512-byte buffer on each call caps one read at 512 bytes; any further received
        ' data stays queued for the next call.
        Dim Limit As Integer = 512
        Dim byBuff(Limit - 1) As Byte

        ' Under the timeouts set in Connect this returns immediately. lngByteRead may be 0 when
        ' nothing has arrived, which the caller sees the same way as a failed read.
        If ReadFile(hSerialPort, byBuff, Limit, lngByteRead, IntPtr.Zero) = False Then
            Return 0
        End If

        ' str receives the whole 512-byte array, so only the first lngByteRead entries hold data.
        ' If 3 bytes arrived, str.Length is 512 and the return value is 3. On failure str is left
        ' unchanged.
        str = byBuff
        Return lngByteRead
    End Function

    'RS232Cポート クローズ
    <MethodImpl(MethodImplOptions.Synchronized)> _
    Public Function Close() As Boolean
        ' Connect also calls this on each failure path after the port was opened; hSerialPort
        ' keeps its old value afterwards.
        Return CloseHandle(hSerialPort)
    End Function

End Class
