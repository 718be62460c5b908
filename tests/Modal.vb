<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lets a test go through code that shows forms modally: each modal form is noted and closed
''' once it is up, so no test waits on a dialog.
''' </summary>
Module Modal
    Function FormsShownBy(ByVal Action As Action) As List(Of String)
        Dim Shown As New List(Of String)
        Dim Ticker As New Timer With {.Interval = 300}
        AddHandler Ticker.Tick, Sub()
                                    Dim Top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                    If Top IsNot Nothing Then
                                        Shown.Add(Top.GetType().Name)
                                        Top.Close()
                                    End If
                                End Sub
        Ticker.Start()
        Try
            Action()
        Finally
            Ticker.Stop()
        End Try
        Return Shown
    End Function
End Module

''' <summary>
''' Leaves a control as a user does by tabbing on: its Validating and Validated events run.
''' </summary>
Module Entry
    Sub Leave(ByVal Box As Control)
        Dim Raise = Sub(Name As String, Args As Object) GetType(Control).GetMethod(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Box, {Args})
        Raise("OnValidating", New ComponentModel.CancelEventArgs())
        Raise("OnValidated", EventArgs.Empty)
    End Sub

    ''' <summary>A private field of a form, as the form hands it on to the forms it opens.</summary>
    Function Hidden(ByVal Owner As Object, ByVal Name As String) As Object
        Return Owner.GetType().GetField(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Owner)
    End Function
End Module
