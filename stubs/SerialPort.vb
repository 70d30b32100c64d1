' Stand-in for System.IO.Ports.SerialPort and for the sound module at its far end (not the real
' port, not the real module). Mono's port can't carry this protocol, and no module is attached
' here, so App.vbproj builds this file in its place outside Windows. Bytes written go, after a
' short line delay, to a SoundModule that works them out on its 64 KB memory and answers; the
' answer arrives in the receive buffer and raises DataReceived on the line's worker thread once
' it holds ReceivedBytesThreshold bytes. The stand-in ports are COM1 and COM2; the module sits on
' COM1, and COM2 opens but, with nothing attached, never answers.
Imports System.ComponentModel
Imports System.Threading

Namespace System.IO.Ports

    Public Class SerialPort
        Inherits Component

        Public Event DataReceived As SerialDataReceivedEventHandler
        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600
        Public Property DataBits As Integer = 8
        Public Property StopBits As StopBits = StopBits.One
        Public Property Parity As Parity = Parity.None
        Public Property RtsEnable As Boolean
        Public Property DtrEnable As Boolean
        Public Property ReadBufferSize As Integer = 4096
        Public Property WriteBufferSize As Integer = 2048
        Public Property ReceivedBytesThreshold As Integer = 1
        Public ReadOnly Property IsOpen As Boolean

        Private ReadOnly device As New SoundModule
        Private ReadOnly inbuf As New List(Of Byte)
        Private ReadOnly line As New Queue(Of Byte())
        Private sending As Integer, gen As Integer, attached As Boolean

        Public Shared Function GetPortNames() As String()
            Return {"COM1", "COM2"}
        End Function

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub Open()
            If _IsOpen Then Throw New InvalidOperationException("The port is already open.")
            _IsOpen = True : gen += 1
            attached = String.Equals(PortName, GetPortNames()(0), StringComparison.OrdinalIgnoreCase)
            Dim worker As New Thread(AddressOf Carry) With {.IsBackground = True, .Name = PortName}
            worker.Start(gen)
        End Sub

        Public Sub Close()
            SyncLock line
                _IsOpen = False
                line.Clear() : sending = 0
                Monitor.PulseAll(line)
            End SyncLock
        End Sub

        Public ReadOnly Property BytesToRead As Integer
            Get
                SyncLock inbuf
                    Return inbuf.Count
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property BytesToWrite As Integer
            Get
                Return sending
            End Get
        End Property

        Public Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            SyncLock inbuf
                count = Math.Min(count, inbuf.Count)
                inbuf.CopyTo(0, buffer, offset, count)
                inbuf.RemoveRange(0, count)
            End SyncLock
            Return count
        End Function

        Public Sub Write(buffer() As Byte, offset As Integer, count As Integer)
            If Not _IsOpen Then Throw New InvalidOperationException("The port is closed.")
            Dim b(count - 1) As Byte
            Array.Copy(buffer, offset, b, 0, count)
            SyncLock line
                line.Enqueue(b) : sending += count
                Monitor.PulseAll(line)
            End SyncLock
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub DiscardInBuffer()
            SyncLock inbuf
                inbuf.Clear()
            End SyncLock
        End Sub

        Public Sub DiscardOutBuffer()
            SyncLock line
                line.Clear() : sending = 0
            End SyncLock
        End Sub

        ' The line: each write reaches the module after its bytes' time on the wire (ten bits a
        ' byte), and the module's answer comes back the same way.
        Private Sub Carry(mine As Object)
            Dim b() As Byte, answer() As Byte
            Do
                SyncLock line
                    While line.Count = 0 And _IsOpen And mine = gen
                        Monitor.Wait(line)
                    End While
                    If Not _IsOpen Or mine <> gen Then Exit Sub
                    b = line.Peek()
                End SyncLock
                Thread.Sleep(b.Length * 10000 \ BaudRate)
                SyncLock line
                    If line.Count = 0 OrElse line.Peek() IsNot b Then Continue Do
                    line.Dequeue() : sending -= b.Length
                End SyncLock
                If Not attached Then Continue Do
                answer = device.Receive(b)
                If answer.Length = 0 Then Continue Do
                Thread.Sleep(answer.Length * 10000 \ BaudRate)
                SyncLock inbuf
                    inbuf.AddRange(answer)
                End SyncLock
                If _IsOpen And BytesToRead >= ReceivedBytesThreshold Then RaiseEvent DataReceived(Me, Nothing)
            Loop
        End Sub
    End Class

    ''' <summary>
    ''' The sound module: the program's frames worked out on a 64 KB memory, with the status word, the
    ''' sound and chant timing, and a program memory filled through the programming commands.
    ''' </summary>
    Public Class SoundModule
        Private Const Name As String = "HANGMODUL1"
        Private Const PageBuffer As Integer = &H4000
        Public ReadOnly Memory(&HFFFF) As Byte
        Public ReadOnly Program(&H3FFFF) As Integer
        Private ReadOnly pending As New List(Of Byte)
        Private ReadOnly clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Private soundEnd As Long, chantStart As Long = -1, programming As Boolean

        ''' <summary>Takes bytes off the line and returns the answer to every whole frame in them.</summary>
        Public Function Receive(b() As Byte) As Byte()
            Dim answer As New List(Of Byte), n As Integer
            SyncLock Memory
                pending.AddRange(b)
                Do While pending.Count >= 4
                    ' Bytes before a valid header are dropped one by one, so the link finds the next frame.
                    If Sum(pending, 0, 3) <> pending(3) Then pending.RemoveAt(0) : Continue Do
                    Dim cmd As Integer = pending(0), addr As Integer = pending(1) + pending(2) * 256
                    n = 0
                    If cmd >= &H80 And cmd < &HC0 Then
                        n = If(cmd = &H80, 64, cmd - &H80)
                        If pending.Count < 5 + n Then Exit Do
                        If Sum(pending, 4, n) = pending(4 + n) Then
                            For i = 0 To n - 1
                                Memory((addr + i) And &HFFFF) = pending(4 + i)
                            Next
                            Written(addr, n)
                            answer.Add(pending(3)) : answer.Add(pending(4 + n))
                        End If
                        n += 1
                    ElseIf cmd >= &H40 And cmd < &H80 Then
                        Refresh()
                        Dim data(cmd - &H41) As Byte
                        For i = 0 To data.Length - 1
                            data(i) = Memory((addr + i) And &HFFFF)
                        Next
                        Reply(answer, pending(3), data)
                    ElseIf cmd = &HC0 Then
                        Reply(answer, pending(3), Text.Encoding.ASCII.GetBytes(Name))
                    ElseIf cmd = &HFC And pending(1) = 0 Then
                        programming = True
                        Reply(answer, pending(3), Text.Encoding.ASCII.GetBytes("ProgEn"), {PageBuffer And &HFF, PageBuffer >> 8, 0, 2})
                    ElseIf cmd = &HFC And pending(1) = 2 Then
                        ' Restart: the memory starts empty and nothing plays.
                        Array.Clear(Memory, 0, Memory.Length)
                        programming = False : soundEnd = 0 : chantStart = -1
                    ElseIf cmd = &HFD And programming Then
                        ' A page is 512 program words, 4 bytes each in the buffer, low byte first.
                        For i = 0 To 511
                            Program(((addr * 512) + i) And &H3FFFF) = Memory(PageBuffer + i * 4) + Memory(PageBuffer + i * 4 + 1) * 256 + Memory(PageBuffer + i * 4 + 2) * 65536
                        Next
                        Reply(answer, pending(3), Text.Encoding.ASCII.GetBytes("ProgOk    "))
                    End If
                    pending.RemoveRange(0, 4 + n)
                Loop
            End SyncLock
            Return answer.ToArray()
        End Function

        Private Shared Function Sum(b As IList(Of Byte), start As Integer, count As Integer) As Byte
            Dim s As Integer
            For i = start To start + count - 1
                s += b(i)
            Next
            Return (Not s) And &HFF
        End Function

        Private Shared Sub Reply(answer As List(Of Byte), echo As Byte, ParamArray parts()() As Byte)
            Dim data As New List(Of Byte)
            For Each p In parts
                data.AddRange(p)
            Next
            answer.Add(echo) : answer.AddRange(data) : answer.Add(Sum(data, 0, data.Count))
        End Sub

        Private Function Word(addr As Integer) As Integer
            Return Memory(addr) + Memory(addr + 1) * 256
        End Function

        Private Sub SetWord(addr As Integer, v As Integer)
            Memory(addr) = v And &HFF : Memory(addr + 1) = (v >> 8) And &HFF
        End Sub

        ' Commands in memory: a sound number with bit 15 set at 081C starts the sound for the time
        ' at 081A (sixteenths of a second); 2 at 0946 starts the chant.
        Private Sub Written(addr As Integer, n As Integer)
            If addr <= &H81D And addr + n > &H81D AndAlso (Word(&H81C) And &H8000) <> 0 Then
                soundEnd = clock.ElapsedMilliseconds + Word(&H81A) * 1000 \ 16
            End If
            If addr <= &H946 And addr + n > &H946 AndAlso Memory(&H946) = 2 Then
                chantStart = clock.ElapsedMilliseconds : Memory(&H946) = 0
            End If
        End Sub

        ' Status word 081E, play flags 08E2 and play address 08E4, worked out for the moment of a read.
        Private Sub Refresh()
            Dim used, sounding As Integer, now As Long = clock.ElapsedMilliseconds
            For i = 0 To 7
                If (Memory(&HF81 + i * 16) And 1) <> 0 Then used += 1
                If (Memory(&HF81 + i * 16) And 3) = 3 Then sounding += 1
            Next
            If now >= soundEnd Then sounding = 0
            Dim status As Integer = sounding + (used And 7) * 256
            If chantStart >= 0 Then
                ' The play address steps one character each tempo period (ms, word at 08DC) and
                ' stops at the NUL that ends the chant text.
                Dim a As Integer = &H2000 + (now - chantStart) \ Math.Max(Word(&H8DC), 1)
                Dim last As Integer = &H2000
                While last < &HFFFF AndAlso Memory(last) <> 0 And last < a
                    last += 1
                End While
                SetWord(&H8E4, last)
                If Memory(last) = 0 Then chantStart = -1 Else status = status Or &H2000
            End If
            SetWord(&H8E2, If(chantStart >= 0, 1, 0))
            SetWord(&H81E, status)
        End Sub
    End Class

End Namespace
