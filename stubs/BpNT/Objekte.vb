' Stand-in for the automation library of the ERP client (BpNT, not available here): the special objects
' the program only declares variables of; the store has no behaviour for them.
Namespace BpNT
    Public Interface IAutoAppObject2
    End Interface
    Public Interface IAutoDokument
    End Interface
    Public Interface IAutoDokument2
    End Interface
    Public Interface IAutoDoublette
    End Interface
    Public Interface IAutoStrings
    End Interface
    Public Interface IAutoVorgang
    End Interface
    Public Interface IAutoVorgang3
    End Interface
    Public Interface IAutoVorgangPositionen
    End Interface
    Public Interface IAutoWandeln2
    End Interface
    Public Class AutoBetragGrp
    End Class
    Public Class AutoNotifications
    End Class
    Public Class AutoRichText
    End Class
    Public Class AutoSpecialEvents
    End Class
    Public Class AutoSpecialNachricht
    End Class
End Namespace
