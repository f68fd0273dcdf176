''' <summary>
''' Builds randomly weakened copies of a nominal model file. AssignNorm records the file and resets
''' the reduction range to 0.02 to 0.1, and SetReduction may then change that range. Generate
''' reloads the file into a new model and scales each wall's parameter 1, and its parameter 2 unless
''' the wall type is 2, by 1 minus one uniform draw per wall. For example, 1000 with a draw of 0.05
''' becomes 950.
''' </summary>
Public Class RandomHouse
    Dim Norminal As New house
    Dim Nfname As String
    Dim ReductionMin, ReductionMax, Reduction As Single
    Dim Ready As Boolean

    Sub New()
        Ready = False
    End Sub

    Public Sub AssignNorm(ByVal Fname As String)
        Dim MyInfo As New System.IO.FileInfo(Fname)
        Nfname = Fname
        ReductionMin = 0.02
        ReductionMax = 0.1
        If MyInfo.Exists Then
            Ready = True
        Else
            MessageBox.Show("Error on file, do not exist!")
            Ready = False
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Call this after AssignNorm, because AssignNorm overwrites the range with its defaults.
    ''' </summary>
    Public Sub SetReduction(ByVal Rmin As Single, ByVal Rmax As Single)
        ReductionMin = Rmin
        ReductionMax = Rmax
    End Sub

    Public Function Generate() As house
        Dim i, j, story, WallNo As Integer
        Dim newvalue As Single
        Dim ModelThis As New Sapwoodnet.house
        ' Each call reloads the file, so reductions never accumulate across calls.
        If ModelThis.LoadfromSap(Nfname) = False Then MessageBox.Show("Fail to load Norminal structure! output noting") : Return Nothing
        story = ModelThis.story
        For i = 1 To story
            WallNo = ModelThis.get_WallNo(i)
            For j = 1 To WallNo
                Reduction = UniformRnd(ReductionMin, ReductionMax)
                'reduce the wall K
                newvalue = ModelThis.getwallparameter(i, j, 1)
                newvalue = newvalue * (1 - Reduction)
                ModelThis.assignwallparameterOne(i, j, 1, newvalue)
                'reduce Kf
                If ModelThis.getwalltype(i, j) <> 2 Then
                    newvalue = ModelThis.getwallparameter(i, j, 2)
                    newvalue = newvalue * (1 - Reduction)
                    ModelThis.assignwallparameterOne(i, j, 2, newvalue)
                End If
            Next j
        Next i
        Return ModelThis
    End Function
End Class
