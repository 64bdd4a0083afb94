''' <summary>
''' Module members are shared app-wide; both values are custom DateTime format strings.
''' </summary>
Public Module Constats

    ''' <summary>'dd/MM/yyyy'
    ''' Define How Short Date format will be displayed in Kiozk
    ''' </summary>
    Public ShortDataF = "dd/MM/yyyy"

    ''' <summary>'dd MMMM, yyyy'
    ''' Define How Long Date format will be displayed in Kiozk
    ''' </summary>  
    Public LongDataF = "dd MMMM, yyyy"

End Module
