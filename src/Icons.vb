Namespace Global.mimevel.res
    ' Placeholder for the maker's icons.
    Public Module Icons
        Public ReadOnly aifExpert As Icon = SystemIcons.Application
    End Module
End Namespace
