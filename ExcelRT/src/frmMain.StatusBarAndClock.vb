' Paints the main status bar's ten connection panels and refreshes their tooltips, sets the
' Windows clock from a DateTime, and publishes the local time on each timer tick. The DrawItem
' handler reads the form's connection flags and sends each panel to one of two painting helpers,
' which share the panel's bounds, text and a centred StringFormat. Tooltip text is rebuilt from
' localized resource strings on every draw, so it follows the flags as the panels are repainted.
' The clock tick passes a culture-independent time string to StatusCallBack under the keys
' "System" and "SysTime".
Option Strict Off
Option Explicit On

Partial Public Class frmMain
    Inherits frmTransparentMoveResize
    Implements iSetText, iRequester

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Each member has an explicit value starting at zero, so conversions between these members and
    ''' integers stay the same even if members are reordered.
    ''' </summary>
    Friend Enum ProductType As Integer
        STOCK = 0
        TORRITO = 1
        FFUTURES = 2
        STOCKOPTIONS = 3
    End Enum

    ''' <summary>
    ''' The field order and Short widths follow the Win32 SYSTEMTIME layout that SetSystemTime
    ''' reads, so reordering or widening a field would scramble the clock value.
    ''' </summary>
    Public Structure SYSTEMTIME
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Structure

    ''' <summary>
    ''' Sets the system clock to value, taken as UTC.
    ''' </summary>
    Private Sub SetWindowsClock(ByVal value As DateTime)
        ' Each DateTime part fits in a Short: the year is at most 9999 and milliseconds run 0 to
        ' 999.
        Dim st As SYSTEMTIME
        st.wYear = CShort(value.Year)
        st.wMonth = CShort(value.Month)
        ' DayOfWeek converts with Sunday as 0 through Saturday as 6, the same numbering SYSTEMTIME
        ' uses.
        st.wDayOfWeek = CShort(value.DayOfWeek)
        st.wDay = CShort(value.Day)
        st.wHour = CShort(value.Hour)
        st.wMinute = CShort(value.Minute)
        st.wSecond = CShort(value.Second)
        st.wMilliseconds = CShort(value.Millisecond)
        ' The value is passed as it stands with no conversion to UTC, so a caller holding local
        ' time must convert it first.
        SetSystemTime(st)
    End Sub

    Private Sub sbMain_DrawItem(ByVal sender As Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles sbMain.DrawItem
        ' The resource manager is created on every draw and supplies the localized panel names and
        ' connection words used in the tooltips below.
        Dim oResourceMgr As New System.Resources.ResourceManager(GetType(frmMain))
        Dim sf As New System.Drawing.StringFormat()
        sf.Alignment = System.Drawing.StringAlignment.Center
        sf.LineAlignment = System.Drawing.StringAlignment.Center

        ' Panel indexes 0 to 9 each map to one connection flag; a panel at any other index gets no
        ' custom painting here.
        Select Case sbdevent.Index
            Case 0 ' Web Service
                If isWSConnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
            Case 1 ' Private feed SEHK
                If isSEHKWDSconnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
            Case 2 ' Private feed HKFE
                If isHKFEWDSconnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
            Case 3 ' Private feed PATS
                If isPATSWDSconnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
            Case 4 ' Private feed SIMEX
                If isSIMEXWDSconnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
            Case 5 ' Private feed stock
                If isSTKWDSconnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
            Case 6 ' Private feed future
                If isFUTWDSconnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
            Case 7 ' Private feed fund
                If isFFWDSconnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
            Case 8 ' Private feed Option
                If isOptionConnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
            Case 9 ' Private feed Option Advantage
                If isOPTPMPconnected Then
                    StatusBarDrawGreen(sf, sbdevent)
                Else
                    StatusBarDrawRed(sf, sbdevent)
                End If
        End Select
        ' The format is disposed once all painting is done, since the tooltip updates below do not
        ' use it.
        sf.Dispose()

        ' Set Status Bar Tooltip
        If isWSConnected Then
            sbpWebServer.ToolTipText = oResourceMgr.GetString("sbpWebServer") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpWebServer.ToolTipText = oResourceMgr.GetString("sbpWebServer") + ": " + oResourceMgr.GetString("Disconnected")
        End If

        If isSEHKWDSconnected Then
            sbpSEHK.ToolTipText = oResourceMgr.GetString("sbpSEHK") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpSEHK.ToolTipText = oResourceMgr.GetString("sbpSEHK") + ": " + oResourceMgr.GetString("Disconnected")
        End If

        If isHKFEWDSconnected Then
            sbpHKFE.ToolTipText = oResourceMgr.GetString("sbpHKFE") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpHKFE.ToolTipText = oResourceMgr.GetString("sbpHKFE") + ": " + oResourceMgr.GetString("Disconnected")
        End If

        If isPATSWDSconnected Then
            sbpPATS.ToolTipText = oResourceMgr.GetString("sbpPATS") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpPATS.ToolTipText = oResourceMgr.GetString("sbpPATS") + ": " + oResourceMgr.GetString("Disconnected")
        End If

        If isSIMEXWDSconnected Then
            sbpSIMEX.ToolTipText = oResourceMgr.GetString("sbpSIMEX") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpSIMEX.ToolTipText = oResourceMgr.GetString("sbpSIMEX") + ": " + oResourceMgr.GetString("Disconnected")
        End If

        If isSTKWDSconnected Then
            sbpSTKADV.ToolTipText = oResourceMgr.GetString("sbpSTKADV") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpSTKADV.ToolTipText = oResourceMgr.GetString("sbpSTKADV") + ": " + oResourceMgr.GetString("Disconnected")
        End If

        If isFUTWDSconnected Then
            sbpFUTADV.ToolTipText = oResourceMgr.GetString("sbpFUTADV") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpFUTADV.ToolTipText = oResourceMgr.GetString("sbpFUTADV") + ": " + oResourceMgr.GetString("Disconnected")
        End If

        If isFFWDSconnected Then
            sbpFFADV.ToolTipText = oResourceMgr.GetString("sbpFFADV") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpFFADV.ToolTipText = oResourceMgr.GetString("sbpFFADV") + ": " + oResourceMgr.GetString("Disconnected")
        End If
        If isOptionConnected Then
            ' This panel's display name comes from the resource key "sbpOPT", not "sbpOption".
            sbpOption.ToolTipText = oResourceMgr.GetString("sbpOPT") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpOption.ToolTipText = oResourceMgr.GetString("sbpOPT") + ": " + oResourceMgr.GetString("Disconnected")
        End If
        If isOPTPMPconnected Then
            sbpOPTADV.ToolTipText = oResourceMgr.GetString("sbpOPTADV") + ": " + oResourceMgr.GetString("CConnected")
        Else
            sbpOPTADV.ToolTipText = oResourceMgr.GetString("sbpOPTADV") + ": " + oResourceMgr.GetString("Disconnected")
        End If
    End Sub

    ''' <summary>
    ''' Fills the panel with lime and centres the panel's own text in black, using the status bar's
    ''' font, over the same bounds.
    ''' </summary>
    Private Sub StatusBarDrawGreen(ByRef sf As System.Drawing.StringFormat, ByRef sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs)
        sbdevent.Graphics.FillRectangle(Brushes.Lime, sbdevent.Bounds)
        ' The integer Rectangle bounds are copied into a RectangleF because this DrawString
        ' overload takes a floating-point layout rectangle for the StringFormat alignment.
        sbdevent.Graphics.DrawString(sbMain.Panels(sbdevent.Index).Text, sbMain.Font, Brushes.Black, New RectangleF(sbdevent.Bounds.X, sbdevent.Bounds.Y, sbdevent.Bounds.Width, sbdevent.Bounds.Height), sf)
    End Sub

    ''' <summary>
    ''' Same as the green painter but with a tomato fill and white text, so a disconnected panel
    ''' stands out while its label stays readable.
    ''' </summary>
    Private Sub StatusBarDrawRed(ByRef sf As System.Drawing.StringFormat, ByRef sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs)
        sbdevent.Graphics.FillRectangle(Brushes.Tomato, sbdevent.Bounds)
        sbdevent.Graphics.DrawString(sbMain.Panels(sbdevent.Index).Text, sbMain.Font, Brushes.White, New RectangleF(sbdevent.Bounds.X, sbdevent.Bounds.Y, sbdevent.Bounds.Width, sbdevent.Bounds.Height), sf)
    End Sub

    Private Sub tmrSysTime_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSysTime.Tick
        ' The time is local, not UTC. The backslashes keep the colons literal, so the culture's
        ' time separator cannot replace them. With InvariantInfo, MMM gives the English month
        ' abbreviation and HH a 24-hour hour, so the string reads as a two-digit day, a
        ' three-letter month, a four-digit year and hh:mm:ss whatever the user's culture.
        cDCr2dde.StatusCallBack(Nothing, "System", "SysTime", DateTime.Now.ToString("dd-MMM-yyyy HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo))
    End Sub

End Class
