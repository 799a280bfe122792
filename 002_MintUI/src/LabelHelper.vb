''' <summary>
''' Gives other code access to three non-public instance methods of one control. It binds delegates
''' to those methods through reflection once, in the constructor. Each public method forwards its
''' arguments to the matching delegate and returns the result, so every call runs on the control
''' passed in. The methods are looked up by name on the control's runtime type, so a missing or
''' mismatched method makes construction fail.
''' </summary>
Friend NotInheritable Class LabelHelper

    Private _RtlTranslateContent As RtlTranslateContentDelegate
    Private _CreateTextFormatFlags As CreateTextFormatFlagsDelegate
    Private _CalcImageRenderBounds As CalcImageRenderBoundsDelegate

    Public Sub New(ByVal control As Control)
        _RtlTranslateContent = GetDelegateForFunc(GetType(RtlTranslateContentDelegate), control, "RtlTranslateContent", True)
        _CreateTextFormatFlags = GetDelegateForFunc(GetType(CreateTextFormatFlagsDelegate), control, "CreateTextFormatFlags", True)
        _CalcImageRenderBounds = GetDelegateForFunc(GetType(CalcImageRenderBoundsDelegate), control, "CalcImageRenderBounds", True)
    End Sub

    ''' <summary>
    ''' Searches instance methods with either the non-public or the public flag, never both. If
    ''' nothing matches, GetMethod returns Nothing and CreateDelegate throws. An overloaded name
    ''' makes GetMethod throw an ambiguous-match error, and a signature unlike the delegate type's
    ''' makes CreateDelegate throw.
    ''' </summary>
    Private Function GetDelegateForFunc(ByVal delegateType As Type, ByVal obj As Object, ByVal name As String, _
                                        ByVal nonPublic As Boolean) As [Delegate]
        Dim type As Type = obj.GetType
        Dim bindingFlags As Reflection.BindingFlags
        If nonPublic Then
            bindingFlags = Reflection.BindingFlags.NonPublic
        Else
            bindingFlags = Reflection.BindingFlags.Public
        End If
        Dim methodInfo As Reflection.MethodInfo = type.GetMethod(name, Reflection.BindingFlags.Instance Or bindingFlags)
        Return [Delegate].CreateDelegate(delegateType, obj, methodInfo)
    End Function

    Public Function RtlTranslateContent(ByVal alignment As ContentAlignment) As ContentAlignment
        Return _RtlTranslateContent.Invoke(alignment)
    End Function

    Private Delegate Function RtlTranslateContentDelegate(ByVal alignment As ContentAlignment) As ContentAlignment

    Public Function CreateTextFormatFlags(ByVal constrainingSize As Size) As TextFormatFlags
        Return _CreateTextFormatFlags.Invoke(constrainingSize)
    End Function

    Private Delegate Function CreateTextFormatFlagsDelegate(ByVal constrainingSize As Size) As TextFormatFlags
    
    Public Function CalcImageRenderBounds(ByVal image As Image, ByVal rect As Rectangle, _
                                          ByVal alignment As ContentAlignment) As Rectangle
        Return _CalcImageRenderBounds.Invoke(image, rect, alignment)
    End Function

    Private Delegate Function CalcImageRenderBoundsDelegate(ByVal image As Image, ByVal rect As Rectangle, _
                                                            ByVal alignment As ContentAlignment) As Rectangle

End Class
