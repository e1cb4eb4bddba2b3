' Module-level state only: a private BackgroundWorker and a public GMapControl reference, DLGmap,
' that other code can share.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports System.Windows.Forms

Imports GMap.NET.CacheProviders
Imports GMap.NET.Internals

Imports System

Friend Module GMapDownload

    Private downloader As New System.ComponentModel.BackgroundWorker()
    Public DLGmap As GMapControl

End Module
