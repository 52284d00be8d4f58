' Declares an empty friend class with no members or behavior.
Imports PWInspect.DraveTra
Namespace PWInspect
    Friend Class AboutBox3

    End Class
End Namespace
