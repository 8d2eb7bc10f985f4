''' <summary>
''' Consulted only when the previous postback carried no scroll fields.
''' </summary>
Public Enum ScrollStrategy

    Forgetful = 0       'The smart scroller will scroll to the top of the page when it is made visible again after an absence from the page (during a previous postback)

    Persistent = 1      'The smart scroller maintains it's last scroll position upon postback, if it is made visible again after an absence from the page (during a previous postback)

End Enum
