' Declares the lookup form's designer controls and two user32 calls that carry its link with
' Logger32. RegisterWindowMessage turns each name from "Logger32 1" to "Logger32 5" into a message
' id, which WndProc and ConnectTimer compare against L32Msg. PostMessage sends the connect request
' and the notice that Lookup.dat has been written.
Option Strict On
Option Explicit On

Imports Microsoft.Web.WebView2.Core
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class QrzLookupForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Lefdate As Label
    Friend WithEvents label8 As Label
    Friend WithEvents label7 As Label
    Friend WithEvents Lcounty As Label
    Friend WithEvents label4 As Label
    Friend WithEvents Lgrid As Label
    Friend WithEvents label5 As Label
    Friend WithEvents Llon As Label
    Friend WithEvents label3 As Label
    Friend WithEvents Llat As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox3 As GroupBox
    ''' <summary>
    ''' Holds the page HTML unescaped from the WebView2 script result; QRZ.ProcessHTTPString parses
    ''' it, and SendtoLogger32 clears it after each send.
    ''' </summary>
    Friend WithEvents WebSource As RichTextBox
    Friend WithEvents mnuVersion As ToolStripMenuItem
    Friend WithEvents InfoPages As TabControl
    Friend WithEvents BioPage As TabPage
    Friend WithEvents InfoPage As TabPage
    Friend WithEvents ImagePage As TabPage
    Friend WithEvents MapPage As TabPage
    Friend WithEvents mnuSendBugReports1 As ToolStripMenuItem
    Friend WithEvents mnuCheckForUpdates As ToolStripMenuItem
    Friend WithEvents UpdateTimer As Timer
    Friend WithEvents lblUpdate As Label
    Friend WithEvents mnuSendBugReports As ToolStripMenuItem
    Friend WithEvents mnuCheckForUpdates1 As ToolStripMenuItem
    Friend WithEvents mnuVersion1 As ToolStripMenuItem
    Friend WithEvents TestZipTool As ToolStripMenuItem
    Friend WithEvents TestBtn As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ProgressBar1 As ToolStripProgressBar
    Friend WithEvents StatusLabel As ToolStripStatusLabel
    Friend WithEvents ClickMenu As ToolStripMenuItem
    Friend WithEvents mnuResetXMLSessionKey As ToolStripMenuItem
    Friend WithEvents WaitTimer As Timer
    Friend WithEvents Imagepb As PictureBox
    Friend WithEvents NickName As Label
    ''' <summary>
    ''' Its provider follows the GoogleMapView setting: 0 gives the road map, 1 the satellite map.
    ''' </summary>
    Friend WithEvents GMapControl1 As GMap.NET.WindowsForms.GMapControl
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuMapType As ToolStripMenuItem
    Friend WithEvents mnuMapTypeNormal As ToolStripMenuItem
    Friend WithEvents mnuMapTypeSatellite As ToolStripMenuItem
    Friend WithEvents BioBrowser As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents Button2 As Button
    Friend WithEvents Webbrowser As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents btnCall As Button
    Friend WithEvents txtCallsign As TextBox
    ''' <summary>
    ''' Ticks every absentRetry ms while Logger32 is absent; after a rejection, WndProc switches it
    ''' to rejectRetry so the next tick tries the next message name.
    ''' </summary>
    Friend WithEvents ConnectTimer As Timer
    Friend WithEvents TextBox As TextBox

    ''' <summary>
    ''' The same name yields the same id in every process, so recomputing it compares equal to the
    ''' stored L32Msg.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="RegisterWindowMessage", CharSet:=CharSet.Auto)>
    Private Shared Function RegisterWindowMessage(ByVal lpString As String) As UInteger
    End Function
    ''' <summary>
    ''' Queues the message and returns without waiting for Logger32 to handle it.
    ''' </summary>
    Private Declare Auto Function PostMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean

End Class
