' Declares the Velvovex.GlobalTypes namespace with one empty class, NsMarker1.
Namespace Velvovex.GlobalTypes
    Friend Class NsMarker1
    End Class
End Namespace
