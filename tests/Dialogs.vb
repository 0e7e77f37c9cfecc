Imports System.Reflection

''' <summary>
''' Runs an action that opens modal windows (MsgBox, the lookup list, the preview) and closes each,
''' recording the message box text or the window's type name. A lookup list or preview may be handed
''' to oOnDialog instead, which must close it.
''' </summary>
Public Module Dialogs
    Public Function CloseDialogs(ByVal oAction As Action, Optional ByVal oOnDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim said As New List(Of String)
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick,
            Sub()
                For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If Not oForm.Modal OrElse Not oForm.Visible Then Continue For
                    Dim oText As FieldInfo = oForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    said.Add(If(oText Is Nothing, oForm.GetType().Name, CStr(oText.GetValue(oForm))))
                    If oText Is Nothing AndAlso oOnDialog IsNot Nothing Then oOnDialog(oForm) Else oForm.Close()
                Next
            End Sub
        oTimer.Start()
        Try
            oAction()
        Finally
            oTimer.Dispose()
        End Try
        Return said
    End Function

    ''' <summary>Calls a non-public member the way Windows Forms would (LostFocus, KeyDown, keys).</summary>
    Public Function CallHidden(ByVal oTarget As Object, ByVal oType As Type, ByVal sMethod As String, ByVal ParamArray aArgs() As Object) As Object
        Return oType.GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oTarget, aArgs)
    End Function
End Module
