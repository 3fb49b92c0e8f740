' Stand-in for the host program (namespace LMWebCreatorCommon): the export's context.
Namespace LMWebCreatorCommon
    Public Class CoreCtx
        ''' <summary>True while the mobile version of the site is exported.</summary>
        Public Shared Property IsMobile As Boolean
    End Class
End Namespace
