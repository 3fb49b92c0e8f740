' Stand-in for the host program (namespace KernManage): finds an object's manage class by name.
Namespace KernManage
    Public Class CKernelManage
        Public Function GetManageObjectFromName(kernel As LMHypKernelWrp11.CLMKernel, name As String) As KernelManageObject.CLMManageObject
            Dim o As LMHypKernelWrp11.CLMObject = Nothing
            kernel.GetObjectFromName(name, o)
            Return If(o Is Nothing, Nothing, o.Manage)
        End Function
    End Class
End Namespace
