' The licence checks that Init calls for "ARD" and "Str" products. Both run the CheckLic of the
' MainForm whose Init is running, so each product goes through the same licence logic.
Namespace OldARDPatch.ARDLIC
    Public Module Module1
        Public Function CheckLic() As Boolean
            Return MainForm.Checking.CheckLic()
        End Function
    End Module
End Namespace

Namespace OldStrPatch.StrLIC
    Public Module Module1
        Public Function CheckLic() As Boolean
            Return MainForm.Checking.CheckLic()
        End Function
    End Module
End Namespace
