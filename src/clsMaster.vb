Imports System.Data.OracleClient

'***************************************************************
'*マスタクラス共通（接続と共通DB処理）
'***************************************************************
Public MustInherit Class mclsMaster
    ''' <summary>
    ''' Separate from mobjcommDB.mcnnMate; no code shown here links the two, so callers must set
    ''' this field themselves.
    ''' </summary>
    Public mcnnMate As OracleConnection
    ''' <summary>
    ''' Each instance of every derived class builds its own mclsCommDB. Its settings stay empty
    ''' until pfc共通開始 is called on that object.
    ''' </summary>
    Public mobjcommDB As New clsCommDB.mclsCommDB
End Class

Namespace clsTENPO
    ''' <summary>
    ''' This class and the other derived classes below add no members, except mclsSYOHN's one field.
    ''' They carry only the inherited connection and settings object.
    ''' </summary>
    Public Class mclsTENPO
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsDBNRI
    Public Class mclsDBNRI
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsBUNRI
    Public Class mclsBUNRI
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsSIIRE
    Public Class mclsSIIRE
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsCLASS
    Public Class mclsCLASS
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsSYOHN
    Public Class mclsSYOHN
        Inherits mclsMaster
        ''' <summary>
        ''' No initializer, so the value is 0 until something assigns it.
        ''' </summary>
        Public mintSyohnTenpoLock As Integer        '商品点数LOCK
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsREGMF
    Public Class mclsREGMF
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsKMF
    Public Class mclsKMF
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsTOKNM
    Public Class mclsTOKNM
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsBAINM
    Public Class mclsBAINM
        Inherits mclsMaster
    End Class
End Namespace

Namespace clsMIXMT
    Public Class mclsMIXMT
        Inherits mclsMaster
    End Class
End Namespace
