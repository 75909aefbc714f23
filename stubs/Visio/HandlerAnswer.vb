' Stand-in for the host (Visio): raising its events to the add-in's handlers, and their answer to the
' host's Query... events.
' The host's events return a Boolean (True cancels). A Visual Basic event has no return value, so the
' handler functions reach the events through the compiler's relaxed Sub stubs; this finds the Function
' each stub calls and asks it for its answer.
Imports System.Reflection

Namespace Microsoft.Office.Interop.Visio

    Friend Module HandlerAnswer

        ''' <summary>True when any handler answers True; a handler that fails answers nothing.</summary>
        Friend Function Ask(handlers As [Delegate], arg As Object) As Boolean
            If handlers Is Nothing Then Return False
            Dim blnAnswer As Boolean = False
            For Each d As [Delegate] In handlers.GetInvocationList
                Dim oTarget As Object = d.Target
                Dim mi As MethodInfo = AnsweringMethod(d.Method, oTarget)
                Try
                    If mi Is Nothing Then
                        d.DynamicInvoke(arg)
                    Else
                        blnAnswer = blnAnswer Or CBool(mi.Invoke(If(mi.IsStatic, Nothing, oTarget), New Object() {arg}))
                    End If
                Catch ex As TargetInvocationException
                    Report(ex)
                End Try
            Next
            Return blnAnswer
        End Function

        ''' <summary>Raises an event as the host calls its add-ins: each handler in turn; the error of one
        ''' is printed to standard error and the host goes on.</summary>
        Friend Sub Raise(handlers As [Delegate], ParamArray args As Object())
            If handlers Is Nothing Then Return
            For Each d As [Delegate] In handlers.GetInvocationList
                Try
                    d.DynamicInvoke(args)
                Catch ex As TargetInvocationException
                    Report(ex)
                End Try
            Next
        End Sub

        Private Sub Report(ex As TargetInvocationException)
            Console.Error.WriteLine("Visio stand-in: an event handler failed: " & ex.InnerException.ToString)
        End Sub

        ''' <summary>The method itself when it returns a Boolean, else the Boolean function its stub calls
        ''' (oTarget becomes the object that function belongs to).</summary>
        Private Function AnsweringMethod(mi As MethodInfo, ByRef oTarget As Object) As MethodInfo
            If mi.ReturnType Is GetType(Boolean) Then Return mi
            Dim body As MethodBody = mi.GetMethodBody
            If body Is Nothing Then Return Nothing
            Dim il As Byte() = body.GetILAsByteArray
            For i As Integer = 0 To il.Length - 5
                ' call (0x28) or callvirt (0x6F) with a method token (table 0x06 or 0x0A)
                If (il(i) = &H28 OrElse il(i) = &H6F) AndAlso (il(i + 4) = &H6 OrElse il(i + 4) = &HA) Then
                    Dim called As MethodBase
                    Try
                        called = mi.Module.ResolveMethod(BitConverter.ToInt32(il, i + 1))
                    Catch ex As ArgumentException
                        Continue For
                    End Try
                    Dim miCalled As MethodInfo = TryCast(called, MethodInfo)
                    If miCalled Is Nothing OrElse miCalled.ReturnType IsNot GetType(Boolean) OrElse miCalled.GetParameters.Length <> 1 Then Continue For
                    If Not miCalled.IsStatic AndAlso oTarget IsNot Nothing AndAlso Not miCalled.DeclaringType.IsInstanceOfType(oTarget) Then
                        ' The stub sits in a closure that holds the handler's object in a field.
                        For Each fi As FieldInfo In oTarget.GetType.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                            If miCalled.DeclaringType.IsAssignableFrom(fi.FieldType) Then
                                oTarget = fi.GetValue(oTarget)
                                Exit For
                            End If
                        Next
                    End If
                    Return miCalled
                End If
            Next
            Return Nothing
        End Function

    End Module

End Namespace
