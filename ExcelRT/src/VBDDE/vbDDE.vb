Imports System.Runtime.InteropServices
Imports System.Text

Namespace VBDDE

    ''' <summary>
    ''' Windows DDE messages (raw WM_DDE_*, not DDEML) and the calls that carry them. Each call
    ''' goes to user32 or kernel32, so on a system without them it throws.
    ''' </summary>
    Public NotInheritable Class vbDDE
        ''' <summary>HWND_BROADCAST: a WM_DDE_INITIATE sent here reaches every top-level window.</summary>
        Public Shared ReadOnly BROADCAST As IntPtr = New IntPtr(&HFFFF)

        ''' <summary>
        ''' The eight DDE messages are consecutive. DDERM.WndProc dispatches on them: INITIATE,
        ''' REQUEST, ADVISE, UNADVISE and POKE are answered as a server, DATA as a client, and ACK
        ''' and TERMINATE in either role.
        ''' </summary>
        Public Const WM_DDE_INITIATE As Integer = &H3E0
        Public Const WM_DDE_TERMINATE As Integer = &H3E1
        Public Const WM_DDE_ADVISE As Integer = &H3E2
        Public Const WM_DDE_UNADVISE As Integer = &H3E3
        Public Const WM_DDE_ACK As Integer = &H3E4
        Public Const WM_DDE_DATA As Integer = &H3E5
        Public Const WM_DDE_REQUEST As Integer = &H3E6
        Public Const WM_DDE_POKE As Integer = &H3E7

        ''' <summary>
        ''' CF_TEXT is the only format DDERM accepts on request, advise or poke; any other format
        ''' gets a negative acknowledgement.
        ''' </summary>
        Public Const CF_TEXT As Integer = 1
        ' bits of the first word of DDEDATA, DDEPOKE, DDEADVISE and of a WM_DDE_ACK status
        Public Const F_RESPONSE As Integer = &H1000
        Public Const F_RELEASE As Integer = &H2000
        Public Const F_DEFERUPD As Integer = &H4000
        ''' <summary>
        ''' F_ACKREQ and F_ACK share one bit but are read from different words: the flag word of a
        ''' data or advise block, and the status half of a WM_DDE_ACK lParam.
        ''' </summary>
        Public Const F_ACKREQ As Integer = &H8000
        Public Const F_ACK As Integer = &H8000

        ''' <summary>
        ''' DDE memory must be movable and shared, because the receiving side frees it with
        ''' GlobalFree when F_RELEASE is set, as DDERM.onPokeMsg and onData do.
        ''' </summary>
        Private Const GMEM_MOVEABLE As Integer = &H2
        Private Const GMEM_DDESHARE As Integer = &H2000

        ''' <summary>
        ''' Not instantiable; every member is shared.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' PostMessage returns False when the post fails, and DDERM.postData then frees the lParam,
        ''' the data and the atom itself, since no receiver will.
        ''' </summary>
        Friend Declare Auto Function PostMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
        Friend Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        ''' <summary>
        ''' Packing an lParam for DATA, ACK, ADVISE or POKE may allocate, so DDERM follows each
        ''' UnpackDDElParam with FreeDDElParam.
        ''' </summary>
        Friend Declare Function PackDDElParam Lib "user32" (ByVal msg As Integer, ByVal uiLo As IntPtr, ByVal uiHi As IntPtr) As IntPtr
        Friend Declare Function UnpackDDElParam Lib "user32" (ByVal msg As Integer, ByVal lParam As IntPtr, ByRef puiLo As IntPtr, ByRef puiHi As IntPtr) As Boolean
        Friend Declare Function FreeDDElParam Lib "user32" (ByVal msg As Integer, ByVal lParam As IntPtr) As Boolean
        Friend Declare Auto Function GlobalAddAtom Lib "kernel32" (ByVal name As String) As UShort
        Friend Declare Function GlobalDeleteAtom Lib "kernel32" (ByVal atom As UShort) As UShort
        Friend Declare Auto Function GlobalGetAtomName Lib "kernel32" (ByVal atom As UShort, ByVal buffer As StringBuilder, ByVal size As Integer) As UInteger
        Friend Declare Function GlobalAlloc Lib "kernel32" (ByVal flags As Integer, ByVal bytes As IntPtr) As IntPtr
        Friend Declare Function GlobalLock Lib "kernel32" (ByVal hMem As IntPtr) As IntPtr
        Friend Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As IntPtr) As Boolean
        Friend Declare Function GlobalFree Lib "kernel32" (ByVal hMem As IntPtr) As IntPtr

        ''' <summary>
        ''' Each half is masked to 16 bits first. For example, lo 1 and hi &amp;H1234 give
        ''' &amp;H12340001.
        ''' </summary>
        Friend Shared Function MakeLParam(ByVal lo As Integer, ByVal hi As Integer) As IntPtr
            Return New IntPtr((CLng(hi And &HFFFF) << 16) Or CLng(lo And &HFFFF))
        End Function

        ''' <summary>
        ''' Reading through ToInt64 works the same for 32- and 64-bit handles.
        ''' </summary>
        Friend Shared Function LoWord(ByVal value As IntPtr) As Integer
            Return CInt(value.ToInt64 And &HFFFFL)
        End Function

        Friend Shared Function HiWord(ByVal value As IntPtr) As Integer
            Return CInt((value.ToInt64 >> 16) And &HFFFFL)
        End Function

        ''' <summary>
        ''' A zero atom gives "" without a call, so a wildcard atom in an initiate compares cheaply.
        ''' </summary>
        Friend Shared Function AtomName(ByVal atom As Integer) As String
            If atom = 0 Then Return ""
            Dim sb As New StringBuilder(256)
            GlobalGetAtomName(CUShort(atom), sb, sb.Capacity)
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Each call adds a reference to the global atom, which the side that ends up owning it
        ''' must release with GlobalDeleteAtom.
        ''' </summary>
        Friend Shared Function AddAtom(ByVal name As String) As IntPtr
            Return New IntPtr(CInt(GlobalAddAtom(name)))
        End Function

        ''' <summary>
        ''' A DDEDATA or DDEPOKE block: the flag word, the clipboard format, then the value as ANSI
        ''' text ending in a null.
        ''' </summary>
        Friend Shared Function AllocData(ByVal flags As Integer, ByVal cf As Integer, ByVal value As String) As IntPtr
            ' The appended null is counted, so "AB" gives 3 bytes and a 7-byte block, with the
            ' text starting at offset 4.
            Dim bytes() As Byte = Encoding.Default.GetBytes(value & Chr(0))
            Dim hMem As IntPtr = GlobalAlloc(GMEM_MOVEABLE Or GMEM_DDESHARE, New IntPtr(4 + bytes.Length))
            Dim p As IntPtr = GlobalLock(hMem)
            ' The flag word is written low byte first. For example, F_RELEASE Or F_ACKREQ = &HA000
            ' gives byte 0 = 0 and byte 1 = &HA0.
            Marshal.WriteByte(p, 0, CByte(flags And &HFF))
            Marshal.WriteByte(p, 1, CByte((flags >> 8) And &HFF))
            Marshal.WriteInt16(p, 2, CShort(cf))
            Marshal.Copy(bytes, 0, IntPtr.Add(p, 4), bytes.Length)
            GlobalUnlock(hMem)
            Return hMem
        End Function

        ''' <summary>
        ''' Reads the flag word, the clipboard format and, for CF_TEXT, the text of a DDEDATA,
        ''' DDEPOKE or DDEADVISE block.
        ''' </summary>
        Friend Shared Function ReadData(ByVal hMem As IntPtr, ByRef flags As Integer, ByRef cf As Integer, ByVal withText As Boolean) As String
            ' The Finally block unlocks even if a read throws, so the block is never left locked.
            Dim p As IntPtr = GlobalLock(hMem)
            Dim text As String = ""
            Try
                ' The two flag bytes are reassembled in the order AllocData wrote them.
                flags = CInt(Marshal.ReadByte(p, 0)) Or (CInt(Marshal.ReadByte(p, 1)) << 8)
                cf = Marshal.ReadInt16(p, 2) And &HFFFF
                ' Advise options are read with withText False, since they carry only flags and
                ' format.
                If withText AndAlso cf = CF_TEXT Then
                    Dim bytes As New System.Collections.Generic.List(Of Byte)
                    Dim b As Byte = Marshal.ReadByte(p, 4)
                    ' The text ends at the first null byte; the block's allocated size is not
                    ' consulted.
                    Do While b <> 0
                        bytes.Add(b)
                        b = Marshal.ReadByte(p, 4 + bytes.Count)
                    Loop
                    text = Encoding.Default.GetString(bytes.ToArray)
                End If
            Finally
                GlobalUnlock(hMem)
            End Try
            Return text
        End Function
    End Class

End Namespace
