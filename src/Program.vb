Module Program
    ''' <summary>
    ''' Starts the program on the QrzLookupForm default instance, the window Common talks to.
    ''' </summary>
    Sub Main()
        Application.Run(QrzLookupForm)
    End Sub
End Module
