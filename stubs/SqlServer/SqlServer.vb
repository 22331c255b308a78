' Stand-in for SQL Server: a small TDS 7.4 server on 127.0.0.1 that accepts one SQL login and holds the
' table U_FalWebStyle in a tab-separated text file, first line the column names. It answers the plug-in's
' "Select * from U_FalWebStyle" and its Merge into U_FalWebStyle (sent through sp_executesql), and
' returns an error for any other statement.
' Usage: SqlServer PORT LOGIN PASSWORD FILE
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Module SqlServer
    ' Latin1_General_CI_AS, so codes match whatever their letter case.
    ReadOnly aCollation As Byte() = {9, 4, &HD0, 0, &H34}
    ReadOnly oFileLock As New Object

    Sub Main(args As String())
        Start(CInt(args(0)), args(1), args(2), args(3))
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Listens on 127.0.0.1 at the port (0 for a free one) and serves each client on a thread of its own until the listener is stopped.</summary>
    Public Function Start(iPort As Integer, sLogin As String, sPassword As String, sFile As String) As TcpListener
        Dim oListener As New TcpListener(IPAddress.Loopback, iPort)
        oListener.Start()
        Call New Thread(Sub()
                            Try
                                Do
                                    Dim oClient = oListener.AcceptTcpClient()
                                    Call New Thread(Sub() Serve(oClient, sLogin, sPassword, sFile)) With {.IsBackground = True}.Start()
                                Loop
                            Catch ' the listener was stopped
                            End Try
                        End Sub) With {.IsBackground = True}.Start()
        Return oListener
    End Function

    Private Sub Serve(oClient As TcpClient, sLogin As String, sPassword As String, sFile As String)
        Using oClient
            Dim oStream = oClient.GetStream
            Try
                Do
                    Dim iType As Byte
                    Dim aMessage = ReadMessage(oStream, iType)
                    If aMessage Is Nothing Then Exit Do
                    Dim oReply As New MemoryStream
                    Dim w As New BinaryWriter(oReply, Encoding.Unicode)
                    Dim bClose = False
                    Select Case iType
                        Case &H12 ' PRELOGIN: version 11.0, encryption not supported
                            w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 11, 0, 0, 0, 0, 0, 2})
                        Case &H10 ' LOGIN7
                            bClose = Not Login(aMessage, sLogin, sPassword, w)
                        Case &H1 ' SQL batch
                            Dim iHeaders = BitConverter.ToInt32(aMessage, 0)
                            Dim sSQL = Encoding.Unicode.GetString(aMessage, iHeaders, aMessage.Length - iHeaders)
                            If sSQL.Trim.Equals("Select * from U_FalWebStyle", StringComparison.OrdinalIgnoreCase) Then
                                WriteTable(w, sFile)
                            Else
                                WriteError(w, 50000, "The SQL Server stand-in does not run: " & sSQL)
                            End If
                        Case &H3 ' RPC
                            Rpc(aMessage, sFile, w)
                        Case Else
                            bClose = True
                    End Select
                    Send(oStream, oReply.ToArray)
                    If bClose Then Exit Do
                Loop
            Catch ex As IOException ' the client went away
            End Try
        End Using
    End Sub

    ''' <summary>Reads one message, which may span several packets; Nothing when the client has closed.</summary>
    Private Function ReadMessage(oStream As Stream, ByRef iType As Byte) As Byte()
        Dim oMessage As New MemoryStream
        Do
            Dim aHeader = ReadExactly(oStream, 8)
            If aHeader Is Nothing Then Return Nothing
            iType = aHeader(0)
            Dim aBody = ReadExactly(oStream, aHeader(2) * 256 + aHeader(3) - 8)
            If aBody Is Nothing Then Return Nothing
            oMessage.Write(aBody, 0, aBody.Length)
            If (aHeader(1) And 1) = 1 Then Return oMessage.ToArray
        Loop
    End Function

    Private Function ReadExactly(oStream As Stream, iCount As Integer) As Byte()
        Dim aBuffer(iCount - 1) As Byte
        Dim iRead = 0
        While iRead < iCount
            Dim iGot = oStream.Read(aBuffer, iRead, iCount - iRead)
            If iGot = 0 Then Return Nothing
            iRead += iGot
        End While
        Return aBuffer
    End Function

    ''' <summary>Sends a reply as tabular result packets of at most 4096 bytes.</summary>
    Private Sub Send(oStream As Stream, aData As Byte())
        Dim iOffset = 0, iPacket = 1
        Do
            Dim iSize = Math.Min(4088, aData.Length - iOffset)
            Dim bLast = iOffset + iSize = aData.Length
            Dim aHeader As Byte() = {4, If(bLast, 1, 0), (iSize + 8) >> 8, (iSize + 8) And 255, 0, 0, iPacket And 255, 0}
            oStream.Write(aHeader, 0, 8)
            oStream.Write(aData, iOffset, iSize)
            iOffset += iSize
            iPacket += 1
        Loop Until iOffset = aData.Length
    End Sub

    ''' <summary>Checks the login's name and password; refuses others with SQL Server's error 18456.</summary>
    Private Function Login(aMessage As Byte(), sLogin As String, sPassword As String, w As BinaryWriter) As Boolean
        Dim sUser = Encoding.Unicode.GetString(aMessage, BitConverter.ToUInt16(aMessage, 40), BitConverter.ToUInt16(aMessage, 42) * 2)
        ' LOGIN7 sends each password byte with its nibbles swapped and then XOR A5.
        Dim aPassword = aMessage.Skip(BitConverter.ToUInt16(aMessage, 44)).Take(BitConverter.ToUInt16(aMessage, 46) * 2).
            Select(Function(b) CByte((((b Xor &HA5) << 4) Or ((b Xor &HA5) >> 4)) And &HFF)).ToArray
        If sUser <> sLogin OrElse Encoding.Unicode.GetString(aPassword) <> sPassword Then
            WriteError(w, 18456, "Login failed for user '" & sUser & "'.", 14)
            Return False
        End If
        w.Write(CByte(&HE3)) ' ENVCHANGE: SQL collation
        w.Write(CUShort(8))
        w.Write(New Byte() {7, 5})
        w.Write(aCollation)
        w.Write(CByte(0))
        Const sProgram = "SQL Server stand-in"
        w.Write(CByte(&HAD)) ' LOGINACK: SQL, TDS 7.4, server version 11.0
        w.Write(CUShort(10 + sProgram.Length * 2))
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        WriteBVarChar(w, sProgram)
        w.Write(New Byte() {11, 0, 0, 0})
        WriteDone(w, 0, 0)
        Return True
    End Function

    ''' <summary>Runs an RPC call of sp_executesql with nvarchar parameters: the Merge into U_FalWebStyle.</summary>
    Private Sub Rpc(aMessage As Byte(), sFile As String, w As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(aMessage), Encoding.Unicode)
        r.BaseStream.Position = r.ReadInt32() ' past ALL_HEADERS
        Dim iNameLength = r.ReadUInt16()
        Dim sProcedure = If(iNameLength = &HFFFF, If(r.ReadUInt16() = 10, "sp_executesql", ""), New String(r.ReadChars(iNameLength)))
        r.ReadUInt16() ' option flags
        Dim oValues As New List(Of String)
        While r.BaseStream.Position < r.BaseStream.Length
            r.ReadChars(r.ReadByte()) ' parameter name
            r.ReadByte() ' status flags
            If r.ReadByte() <> &HE7 Then
                WriteError(w, 50000, "The SQL Server stand-in takes nvarchar parameters only.")
                Return
            End If
            Dim iMaxLength = r.ReadUInt16()
            r.ReadBytes(5) ' collation
            Dim oValue As New MemoryStream
            If iMaxLength = &HFFFF Then ' nvarchar(max): a total length, then chunks up to an empty one
                If r.ReadUInt64() <> ULong.MaxValue Then
                    Dim iChunk = r.ReadInt32()
                    While iChunk > 0
                        oValue.Write(r.ReadBytes(iChunk), 0, iChunk)
                        iChunk = r.ReadInt32()
                    End While
                End If
            Else
                Dim iLength = r.ReadUInt16()
                If iLength <> &HFFFF Then oValue.Write(r.ReadBytes(iLength), 0, iLength)
            End If
            oValues.Add(Encoding.Unicode.GetString(oValue.ToArray))
        End While
        If sProcedure <> "sp_executesql" OrElse oValues.Count < 4 OrElse Not oValues(0).Trim.StartsWith("Merge into U_FalWebStyle", StringComparison.OrdinalIgnoreCase) Then
            WriteError(w, 50000, "The SQL Server stand-in does not run: " & If(oValues.FirstOrDefault, sProcedure))
            Return
        End If
        ' The row whose first column equals the first value is replaced; else the values are appended as a row.
        Dim sRow = String.Join(vbTab, oValues.Skip(2))
        SyncLock oFileLock
            Dim oLines = File.ReadAllLines(sFile).ToList
            Dim iRow = oLines.FindIndex(1, Function(sLine) sLine.Split(CChar(vbTab))(0).Equals(oValues(2), StringComparison.OrdinalIgnoreCase))
            If iRow < 0 Then oLines.Add(sRow) Else oLines(iRow) = sRow
            File.WriteAllLines(sFile, oLines)
        End SyncLock
        WriteDone(w, &H10, 1, &HFF) ' DONEINPROC: one row affected
        WriteDone(w, 0, 0, &HFE) ' DONEPROC
    End Sub

    ''' <summary>Writes the file's table as a result set of nvarchar columns.</summary>
    Private Sub WriteTable(w As BinaryWriter, sFile As String)
        Dim aLines As String()
        SyncLock oFileLock
            aLines = File.ReadAllLines(sFile)
        End SyncLock
        Dim aColumns = aLines(0).Split(CChar(vbTab))
        w.Write(CByte(&H81)) ' COLMETADATA
        w.Write(CUShort(aColumns.Length))
        For Each sColumn In aColumns
            w.Write(0) ' user type
            w.Write(New Byte() {1, 0, &HE7, &H40, &H1F}) ' nullable, nvarchar(4000)
            w.Write(aCollation)
            WriteBVarChar(w, sColumn)
        Next
        For Each sLine In aLines.Skip(1)
            Dim aValues = sLine.Split(CChar(vbTab))
            w.Write(CByte(&HD1)) ' ROW
            For i = 0 To aColumns.Length - 1
                Dim aValue = Encoding.Unicode.GetBytes(If(i < aValues.Length, aValues(i), ""))
                w.Write(CUShort(aValue.Length))
                w.Write(aValue)
            Next
        Next
        WriteDone(w, &H10, aLines.Length - 1)
    End Sub

    Private Sub WriteBVarChar(w As BinaryWriter, sText As String)
        w.Write(CByte(sText.Length))
        w.Write(Encoding.Unicode.GetBytes(sText))
    End Sub

    Private Sub WriteError(w As BinaryWriter, iNumber As Integer, sMessage As String, Optional iClass As Byte = 16)
        Dim aMessage = Encoding.Unicode.GetBytes(sMessage)
        w.Write(CByte(&HAA)) ' ERROR
        w.Write(CUShort(aMessage.Length + 14))
        w.Write(iNumber)
        w.Write(New Byte() {1, iClass})
        w.Write(CUShort(sMessage.Length))
        w.Write(aMessage)
        w.Write(New Byte() {0, 0}) ' no server or procedure name
        w.Write(1) ' line number
        WriteDone(w, 2, 0)
    End Sub

    Private Sub WriteDone(w As BinaryWriter, iStatus As UShort, lCount As Long, Optional iToken As Byte = &HFD)
        w.Write(iToken)
        w.Write(iStatus)
        w.Write(CUShort(&HC1))
        w.Write(lCount)
    End Sub
End Module
