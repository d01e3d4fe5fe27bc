' J# (vjslib) の代わり: ZipOpen が呼ぶ java.io / java.util.zip のメンバーだけを
' System.IO.Compression で実装したもの。J# はこの環境では入手できないための代替。
Imports System.IO
Imports System.IO.Compression

Namespace Global.java.io

    Public Class FileInputStream
        Friend ReadOnly BaseStream As Stream

        Public Sub New(ByVal name As String)
            BaseStream = New FileStream(name, FileMode.Open, FileAccess.Read)
        End Sub

        Public Sub close()
            BaseStream.Dispose()
        End Sub
    End Class

    Public Class FileOutputStream
        Private ReadOnly BaseStream As Stream

        Public Sub New(ByVal name As String)
            BaseStream = New FileStream(name, FileMode.Create, FileAccess.Write)
        End Sub

        Public Sub write(ByVal b As SByte(), ByVal off As Integer, ByVal len As Integer)
            Dim buffer(len - 1) As Byte
            System.Buffer.BlockCopy(b, off, buffer, 0, len)
            BaseStream.Write(buffer, 0, len)
        End Sub

        Public Sub close()
            BaseStream.Dispose()
        End Sub
    End Class

End Namespace

Namespace Global.java.util.zip

    Public Class ZipEntry
        Private ReadOnly Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Function getName() As String
            Return Name
        End Function

        Public Function isDirectory() As Boolean
            Return Name.EndsWith("/")
        End Function
    End Class

    Public Class ZipInputStream
        Private ReadOnly Archive As ZipArchive
        Private Index As Integer = -1
        Private Current As Stream

        Public Sub New(ByVal input As Global.java.io.FileInputStream)
            ' Because leaveOpen is True, close() does not close the FileInputStream's stream,
            ' unlike java.util.zip.ZipInputStream.close, which also closes the stream it wraps.
            Archive = New ZipArchive(input.BaseStream, ZipArchiveMode.Read, True)
        End Sub

        ''' <summary>次のエントリに進む。エントリがなければNothing。</summary>
        Public Function getNextEntry() As ZipEntry
            If Current IsNot Nothing Then Current.Dispose()
            Current = Nothing
            Index += 1
            If Index >= Archive.Entries.Count Then Return Nothing
            Dim entry As ZipArchiveEntry = Archive.Entries(Index)
            If Not entry.FullName.EndsWith("/") Then Current = entry.Open()
            Return New ZipEntry(entry.FullName)
        End Function

        ''' <summary>現在のエントリから読み込む。終わりに達すると -1。</summary>
        Public Function read(ByVal b As SByte(), ByVal off As Integer, ByVal len As Integer) As Integer
            If Current Is Nothing Then Return -1
            Dim buffer(len - 1) As Byte
            Dim count As Integer = Current.Read(buffer, 0, len)
            ' A len of 0 also gives -1 here, whereas Java's ZipInputStream.read returns 0 for it.
            If count <= 0 Then Return -1
            System.Buffer.BlockCopy(buffer, 0, b, off, count)
            Return count
        End Function

        Public Sub close()
            If Current IsNot Nothing Then Current.Dispose()
            Archive.Dispose()
        End Sub
    End Class

End Namespace
