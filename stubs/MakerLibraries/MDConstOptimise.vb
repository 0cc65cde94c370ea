' Stand-in for the maker's MDConstOptimise library: the asset division the import compares with.
Namespace MDConstOptimise
    Public Enum enm資産区分 As Integer
        レンタル品 = 2
    End Enum
End Namespace
