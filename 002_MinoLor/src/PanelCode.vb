'Possible expansion of companion app to do more than just share data.
'Allow company to specify the tabs/screens available through the companion
Public Enum PanelCode
    ''' <summary>
    ''' Explicit values keep each panel code fixed when members are added.
    ''' </summary>
    mainPanel = 0
    transPanel = 1
End Enum
