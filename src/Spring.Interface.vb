''' <summary>
''' Defines the operations every spring model held by WallStack must provide. Parameters are loaded
''' with SetParameter, and each step is advanced with Update from a displacement, velocity and time
''' step. Current, past and extreme displacement and force values are then read back. WallStack
''' keeps its wall, hold-down and vertical springs behind this one interface, so its story-level
''' code drives each concrete model in the same way.
''' </summary>
Friend Interface Spring
    Sub SetParameter(ByRef [p] As Single())
    Function GetNx() As Integer
    Function GetMaxX() As Single
    Function GetMinX() As Single
    Function GetNa() As Integer
    Function GetNf() As Integer
    Function GetMaxF() As Single
    Function GetMinF() As Single
    Sub UpdateA(ByVal a As Single)
    Sub UpdateV(ByVal v As Single)

    Sub UpdateX(ByVal x As Single)
    Sub UpdateF(ByVal f As Single)
    Sub UpdateK(ByVal K As Single)

    Function GetA(ByVal Na As Integer) As Single
    Function GetV(ByVal Nv As Integer) As Single
    Function GetX(ByVal Nx As Integer) As Single
    Function GetF(ByVal Nf As Integer) As Single
    Function GetK(ByVal Nk As Integer) As Single
    Sub Update(ByVal x As Single, ByVal v As Single, ByVal dt As Single)
    Sub ReSetMax()
    Function GotoLocation(ByVal x As Single) As Single

    Function CurrentK() As Single
    Function CurrentX() As Single
    Function CurrentV() As Single
    Function CurrentF() As Single
    Function pastX() As Single
    Function PastV() As Single
    Function pastF() As Single
    Function Track() As Single

    Function Henergy() As Single
    Function HysFactor() As Single
    Function DamageIndex(ByVal Du As [Single], ByVal ksi As [Single]) As [Single]
    Function HysFit(ByRef x As Single(), ByRef f As Single()) As Single()
    Sub Restore(ByVal [p] As Single())
End Interface
