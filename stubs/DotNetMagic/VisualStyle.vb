' Stand-in for Crownwood.DotNetMagic written for this project: only the types and members its forms call.

Namespace Global.Crownwood.DotNetMagic.Common

    ''' <summary>
    ''' The look asked for by the forms. The stand-in draws one plain look for every style.
    ''' </summary>
    Public Enum VisualStyle
        Office2003
        Office2007System
    End Enum

End Namespace
