''' <summary>
''' Runs a step of the program on the test's thread while a timer closes each message box it
''' shows, so that no run hangs, and keeps the texts for the test to check.
''' </summary>
Public Module MessageBoxes

    Public Function Collect(ByVal stepToRun As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim textField = GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic).GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If box.GetType() Is textField.DeclaringType AndAlso box.Visible Then
                            texts.Add(CStr(textField.GetValue(box)))
                            box.Close()
                        End If
                    Next
                End Sub
            closer.Start()
            stepToRun()
        End Using
        Return texts
    End Function

End Module
