Namespace Welnemex1000.DALNELIO.Common.Defs.VB

    Public Class ProductDefs
        ''' <summary>
        ''' Read by name through reflection; the patcher test expects this value.
        ''' </summary>
        Public Const K1000_PRODUCT_VERSION As String = "10.4.2"
    End Class

End Namespace
