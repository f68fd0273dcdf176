<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the data folder, an output folder, earthquake records written as .eq2
''' files, and reflection on the windows' private fields.
''' </summary>
Friend Module Helpers
    Friend Function DataFile(ByVal name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    ''' <summary>
    ''' A new empty folder, given as the program joins names to CurrentPath (ending in "\").
    ''' </summary>
    Friend Function NewOutputPath() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sapwood-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir & "\"
    End Function

    ''' <summary>
    ''' The name of the one file with this extension written to CurrentPath (a folder, or without
    ''' MONO_IOMAP a name prefix).
    ''' </summary>
    Friend Function Written(ByVal extension As String) As String
        Dim folder As String = PubSpace.CurrentPath.Replace("\", "/")
        Return (From n In Directory.GetFiles(Path.GetDirectoryName(folder.TrimEnd("/"c)), "*" & extension, SearchOption.AllDirectories) Where n.Replace("\", "/").StartsWith(folder) Select n.Substring(folder.Length)).Single()
    End Function

    ''' <summary>
    ''' Writes a record "t ax ay az" with n + 1 samples dt apart; accelerations in g.
    ''' </summary>
    Friend Function WriteRecord(ByVal n As Integer, ByVal dt As Single, ByVal ax As Func(Of Double, Double), ByVal ay As Func(Of Double, Double)) As String
        Dim fname As String = Path.Combine(Path.GetTempPath(), "sapwood-tests", Guid.NewGuid().ToString("N") & ".eq2")
        Directory.CreateDirectory(Path.GetDirectoryName(fname))
        Using w As New StreamWriter(fname)
            For i As Integer = 0 To n
                Dim t As Double = i * dt
                w.WriteLine(String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1} {2} 0", t, ax(t), ay(t)))
            Next
        End Using
        Return fname
    End Function

    Friend Function Sine(ByVal amplitude As Double, ByVal hz As Double) As Func(Of Double, Double)
        Return Function(t) amplitude * Math.Sin(2 * Math.PI * hz * t)
    End Function

    Friend Function GetField(ByVal obj As Object, ByVal name As String) As Object
        Return FindField(obj, name).GetValue(obj)
    End Function

    Friend Sub SetField(ByVal obj As Object, ByVal name As String, ByVal value As Object)
        FindField(obj, name).SetValue(obj, value)
    End Sub

    Private Function FindField(ByVal obj As Object, ByVal name As String) As Reflection.FieldInfo
        Dim t As Type = obj.GetType()
        While t IsNot Nothing
            For Each f In t.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.DeclaredOnly)
                If String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(f.Name, "_" & name, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            t = t.BaseType
        End While
        Throw New MissingFieldException(obj.GetType().Name, name)
    End Function

    Friend Function CallPrivate(ByVal obj As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(obj, args)
    End Function

    ''' <summary>
    ''' The models loaded in the Work Space, as Add model leaves them.
    ''' </summary>
    Friend Sub LoadWorkSpace(ByVal houses() As house, ByVal sblds() As ShearBld)
        ' The main window exists first: its constructor resets CurrentPath.
        FrmMain.DefInstance.Enabled = True
        PubSpace.HouseRecord = houses
        PubSpace.NumberofHouse = houses.Length
        PubSpace.LoadedFnameH = (From h In houses Select "house.sap").ToArray()
        PubSpace.SbldRecord = sblds
        PubSpace.NumberofSbld = sblds.Length
        PubSpace.LoadedFnameS = (From s In sblds Select "sbld.sbd").ToArray()
        PubSpace.Gravity = 386.4
        PubSpace.UsePga = True
        PubSpace.CurrentPath = NewOutputPath()
    End Sub

    Friend Function LoadHouse(ByVal name As String) As house
        Dim h As New house
        Assert.True(h.LoadfromSap(DataFile(name)))
        Return h
    End Function

    Friend Function LoadSbldFile(ByVal name As String) As ShearBld
        Dim s As New ShearBld
        Assert.True(LoadSbld(DataFile(name), s))
        Return s
    End Function
End Module

Friend Module Windows
    ''' <summary>
    ''' Raises a control's Click event as a user's click does, also for a control on a tab page
    ''' that is not in front (where PerformClick does nothing).
    ''' </summary>
    Friend Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Puts a record into an analysis window the way its Load button does after the file dialog.
    ''' </summary>
    Friend Sub LoadRecordInto(ByVal form As Form, ByVal fname As String)
        Dim eq(,) As Single = loadEq2(fname)
        Dim n As Integer = UBound(eq, 2)
        Dim t(n), ax(n), ay(n), az(n) As Single
        For i As Integer = 0 To n
            t(i) = eq(0, i) : ax(i) = eq(1, i) : ay(i) = eq(2, i) : az(i) = eq(3, i)
        Next
        Dim stat() As Single = EqStatus(eq)
        SetField(form, "EQt", t) : SetField(form, "EQax", ax) : SetField(form, "EQay", ay) : SetField(form, "EQaz", az)
        SetField(form, "maxEQax", stat(1)) : SetField(form, "maxEQay", stat(2)) : SetField(form, "maxEQaz", stat(3))
        SetField(form, "EQdt", stat(7)) : SetField(form, "EQloaded", True)
    End Sub
End Module
