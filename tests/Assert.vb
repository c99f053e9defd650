''' <summary>The few checks the tests use.</summary>
Module Check
    ''' <summary>
    ''' Passes when the values are equal, or when both are numeric and equal as Double (so 1 matches
    ''' 1.0); otherwise throws with what and both values.
    ''' </summary>
    Sub Equal(expected As Object, actual As Object, Optional what As String = "")
        If Not Object.Equals(expected, actual) AndAlso Not (IsNumeric(expected) AndAlso IsNumeric(actual) AndAlso CDbl(expected) = CDbl(actual)) Then
            Throw New Exception(what & " expected <" & CStr(expected) & "> but was <" & CStr(actual) & ">")
        End If
    End Sub

    Sub IsTrue(condition As Boolean, what As String)
        If Not condition Then Throw New Exception("not true: " & what)
    End Sub
End Module
