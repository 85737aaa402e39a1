''' <summary>
''' Shared by the splash and the settings dialog: the options, the splash and text helpers.
''' </summary>
Public Module Commons

    Public OOptions As ClsOptions

    ''' <summary>
    ''' Shows the splash modally: always as an about box or when forced by the caller, at start
    ''' when the options ask for it.
    ''' </summary>
    Public Sub p_ModalSplash(bShowAsAbout As Boolean, bForce As Boolean)
        If Not (bShowAsAbout Or bForce Or OOptions.ShowSplash Or OOptions.ForceSplash) Then Exit Sub
        Using oSplash As New FrmSplash
            oSplash.BShowAsAboutDialogue = bShowAsAbout
            oSplash.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Replaces %1% ... %9% in sText with the nine values given.
    ''' </summary>
    Public Function f_Format(sText As String, ParamArray sValues() As String) As String
        For i As Integer = 0 To Math.Min(sValues.Length, 9) - 1
            sText = sText.Replace("%" & (i + 1) & "%", sValues(i))
        Next
        Return sText
    End Function

    Public Sub p_SetToolTip(oTip As ToolTip, oControl As Control, sText As String)
        oTip.SetToolTip(oControl, sText)
    End Sub

End Module
