''' <summary>
''' Created when a window closes to give back the memory its objects held: the constructor runs a
''' full garbage collection and the pending finalizers.
''' </summary>
Public Class clsMemory

    Public Sub New()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        GC.Collect()
    End Sub

End Class
