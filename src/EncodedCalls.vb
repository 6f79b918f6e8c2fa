Imports System.IO

Friend Module EncodedCalls
  Private Records(1000) As Record

  Friend Sub ExecuteFirstStep()
    Dim engine As ScriptEngine = ResourceLoader.GetEngine()
    Dim source As Stream = ResourceLoader.GetStream()
    Dim key As String = "`c-!>F`_g_"
    engine.Execute(source, key, Nothing)
  End Sub

  Private Sub ExecuteSecondStep()
    Dim engine As ScriptEngine = ResourceLoader.GetEngine()
    Dim source As Stream = ResourceLoader.GetStream()
    Dim key As String = "'l\57F`_gg"
    engine.Execute(source, key, Nothing)
  End Sub

  Private Function IsFlagOne() As Boolean
    Return DirectCast(ResourceLoader.GetEngine().Evaluate(ResourceLoader.GetStream(), "!cW4$F`_iq", Nothing), Boolean)
  End Function

  Private Function IsFlagTwo() As Boolean
    Return DirectCast(ResourceLoader.GetEngine().Evaluate(ResourceLoader.GetStream(), "lu7#dF`_iX", Nothing), Boolean)
  End Function

  Private Sub ExecuteWithArgument(value As String)
    Dim args(0) As Object
    args(0) = value
    Dim engine As ScriptEngine = ResourceLoader.GetEngine()
    Dim source As Stream = ResourceLoader.GetStream()
    Dim key As String = "IrKILF`_iR"
    engine.Execute(source, key, args)
  End Sub

  Private Function IsFlagThree() As Boolean
    Return DirectCast(ResourceLoader.GetEngine().Evaluate(ResourceLoader.GetStream(), ">]On+F`_g?", Nothing), Boolean)
  End Function

  Friend Function IsFlagFour() As Boolean
    Return DirectCast(ResourceLoader.GetEngine().Evaluate(ResourceLoader.GetStream(), "UN1ErF`_gF", Nothing), Boolean)
  End Function

  Private Function IsFlagFive() As Boolean
    Return DirectCast(ResourceLoader.GetEngine().Evaluate(ResourceLoader.GetStream(), "_JjR:F`_i^", Nothing), Boolean)
  End Function

  Private Structure Record
    Friend LongValue As Long
    Friend IntValue1 As Integer
    Friend IntValue2 As Integer
    Friend IntValue3 As Integer
    Friend TextValue1 As String
    Friend TextValue2 As String
    Friend TextValue3 As String
    Friend TextValue4 As String
    Friend TextValue5 As String
  End Structure
End Module
