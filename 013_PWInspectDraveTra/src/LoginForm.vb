' Declares a member-less Friend class inside the global PWInspect namespace.
Imports PWInspect.DraveTra
Namespace Global.PWInspect
Friend Class LoginForm

End Class
End Namespace
