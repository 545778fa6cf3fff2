' Stand-in for Janus.Windows.UI (and .UI.Dock): the visual-style enums that the Client's designers assign.
' They only choose a look in the original; here they are stored and have no effect.
Namespace Janus.Windows.UI
    Public Enum VisualStyle
        Office2003
        VS2005
    End Enum
End Namespace

Namespace Janus.Windows.UI.Dock
    Public Enum PanelVisualStyle
        OfficeXP
    End Enum
End Namespace
