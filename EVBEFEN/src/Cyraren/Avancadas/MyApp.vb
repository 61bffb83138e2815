Imports System.Reflection
Namespace Cyraren.Avancadas
''' <summary>
''' Reports the version of the running assembly.
''' </summary>
Public Class MyApp
  Dim assem As Assembly = Assembly.GetExecutingAssembly
  Public ReadOnly Property Versao() As String
    Get
      Dim a, m, b, r As String
      Dim T As Integer = assem.GetName().Version.Major
      a = T.ToString()
      T = assem.GetName().Version.Minor
      m = T.ToString()
      T = assem.GetName().Version.Revision
      r = T.ToString()
      T = assem.GetName().Version.Build
      b = T.ToString()
      ' Joins major, minor and build, e.g. "1.2.30"; the revision is given separately by Revisao.
      Versao = a & "." & m & "." & b
    End Get
  End Property
  Public ReadOnly Property Revisao() As String
    Get
      Dim T As String = assem.GetName().Version.Revision.ToString()
      Revisao = T
    End Get
  End Property
End Class
End Namespace
