' Stand-in for the suite's product pick form frmMT2_SYOHN_GET: the program only hands it its
' connection and common object.
Imports System.Data.OracleClient

Namespace frmMT2_SYOHN_GET

    Public Class mFrmMT2_SYOHN_GET
        Inherits Form

        Public mcnnMate As OracleConnection
        Public mobjCmn As clsCommDB.mclsCommDB
    End Class

End Namespace
