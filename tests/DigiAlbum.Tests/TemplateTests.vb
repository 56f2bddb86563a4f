Imports DigiAlbum

Public Class TemplateTests
    ''' <summary>
    ''' Cracks the template text into nodes and evaluates them against the given variable set.
    ''' </summary>
    Private Function Eval(ByRef varset As var.T_VarVals, ByVal code As String) As String
        Return var.EvalCNode(varset, var.CrackStringToCNodes(code))
    End Function

    ''' <summary>
    ''' The global values, names and HTML definitions are set up before a fresh variable set is
    ''' initialized, so each test starts from its own set.
    ''' </summary>
    Private Function NewVarSet() As var.T_VarVals
        ProgramRun.InitInProcess()
        var.GlobVarVals.Initialize()
        var.InitNames()
        var.InitPocessHTMLDefinitions()
        Dim varset As var.T_VarVals
        varset.Initialize()
        var.InitVarSet(varset)
        Return varset
    End Function

    <Fact>
    Public Sub VariablesTakeTheirDefaultConversion()
        Dim varset As var.T_VarVals = NewVarSet()
        var.SetStdVarVal(varset, var.PIC_TITLE, "Haus & ""Hof"" <1>")
        var.SetStdVarVal(varset, var.PIC_FULL_LINK, "_800x600_\Bild 1.jpg")
        var.SetStdVarVal(varset, var.CUR_TITLE_PRINT_SHORT, "Ein sehr langer Titel für die kurze Anzeige")
        ' The title is HTML-escaped, the link gets forward slashes and %20 for its space, and the
        ' long title is cut to "Ein sehr langer Titel" followed by " ...".
        Assert.Equal("Haus &amp; &quot;Hof&quot; &lt;1&gt;|_800x600_/Bild%201.jpg|Ein sehr langer Titel ...",
                     Eval(varset, "$(PIC_TITLE)|$(PIC_FULL_LINK)|$(CUR_TITLE_PRINT_SHORT)"))
    End Sub

    <Fact>
    Public Sub IfdefAndIfndefFollowTheVariablesState()
        Dim varset As var.T_VarVals = NewVarSet()
        var.SetStdVarVal(varset, var.PIC_TITLE, "T")
        ' PIC_TITLE is set and PIC_DESC reset, so IFDEF keeps only the title branch and IFNDEF
        ' keeps the no-description branch; the second check nests one IFDEF inside another.
        var.ResetStdVar(varset, var.PIC_DESC)
        Assert.Equal("<T>[no desc]", Eval(varset, "$$IFDEF$(PIC_TITLE)$$THEN<$(PIC_TITLE)>$$ENDIF$$IFDEF$(PIC_DESC)$$THEN[desc]$$ENDIF$$IFNDEF$(PIC_DESC)$$THEN[no desc]$$ENDIF"))
        Assert.Equal("ab", Eval(varset, "$$IFDEF$(PIC_TITLE)$$THENa$$IFDEF$(PIC_TITLE)$$THENb$$ENDIF$$ENDIF"))
    End Sub

    <Fact>
    Public Sub UnknownVariablesAndBrokenIfsAreMarked()
        Dim varset As var.T_VarVals = NewVarSet()
        ' An unknown variable stays in the output as written, while an IFDEF without ENDIF turns
        ' the output into a syntax-error marker.
        Assert.Equal("x $(NO_SUCH_VAR)", Eval(varset, "x $(NO_SUCH_VAR)"))
        Assert.StartsWith("+++ IF SYNTAX ERROR +++", Eval(varset, "$$IFDEF$(PIC_TITLE)$$THENa"))
    End Sub
End Class
