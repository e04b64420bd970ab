' Placeholder for the maker's icons.
Namespace Global.mimevel.res
    Public Module Icons
        Public ReadOnly aifExpert As Icon = SystemIcons.Application
    End Module
End Namespace
