Imports System.Reflection

' Forms share the program's default Main, and the stand-in driver is one matrix for the whole
' process: one test at a time
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's classes reach the window through its default instance (My.Forms.Main). Callers
''' dispose it (a form left to the finalizer crashes Mono's X11 driver at the end of the run).
''' </summary>
Friend Module TestMain

    Friend Function DefaultMain() As MatrixControl.Main
        Dim tForms As Object = GetType(MatrixControl.Main).Assembly.GetType("MatrixControl.My.MyProject") _
            .GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return CType(tForms.GetType().GetProperty("Main").GetValue(tForms), MatrixControl.Main)
    End Function

    ''' <summary>Main loaded as the program loads it; super-user mode skips the rights dialog.</summary>
    Friend Function ShowMain() As MatrixControl.Main
        Dim tMain As MatrixControl.Main = DefaultMain()
        tMain.g_tUserRightsConfig.m_bSuperUserMode = True
        tMain.Show()
        tMain.g_tComType = GlobalDefs.COM_TYPE_T.COM_TYPE_RS232
        Return tMain
    End Function

    ''' <summary>Runs a Private method of the object, as the program's own handlers do.</summary>
    Friend Function CallPrivate(ByVal p_oObj As Object, ByVal p_sName As String, ByVal ParamArray p_oArgs() As Object) As Object
        Return p_oObj.GetType().GetMethod(p_sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p_oObj, p_oArgs)
    End Function

    Friend Function GetPrivate(ByVal p_oObj As Object, ByVal p_sName As String) As Object
        Dim tField As FieldInfo = p_oObj.GetType().GetField(p_sName, BindingFlags.NonPublic Or BindingFlags.Instance)
        If tField IsNot Nothing Then Return tField.GetValue(p_oObj)
        Return p_oObj.GetType().GetProperty(p_sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p_oObj)
    End Function

    ''' <summary>File > New with the menu item of that size (e.g. "8x16").</summary>
    Friend Sub NewOfflineMatrix(ByVal p_tMain As MatrixControl.Main, ByVal p_sSize As String)
        CallPrivate(p_tMain, "mnuNewMatrix_Click", GetPrivate(p_tMain, "mnuNew" & p_sSize & "Matrix"), EventArgs.Empty)
    End Sub

End Module
