Option Strict Off
Option Explicit On
Imports System.Collections
''' <summary>
''' An ArrayList that also carries a section name and a commented flag; the stored items take no
''' part in equality or hashing.
''' </summary>
Friend Class INISection
    Inherits ArrayList
    Public Name As String
    Public IsCommented As Boolean
    'This is the constructor
    Public Sub New(ByVal SectionName As String, Optional ByVal SectionIsCommented As Boolean = False)
        MyBase.New()
        Me.Name = SectionName
        Me.IsCommented = SectionIsCommented
    End Sub
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If (obj Is Nothing = True) OrElse (Me.GetType Is obj.GetType = False) Then Return False
        Dim iniCmp As INISection = DirectCast(obj, INISection)
        Return Me.Name = iniCmp.Name And Me.IsCommented = iniCmp.IsCommented
    End Function
    ''' <summary>
    ''' Hashes Name alone, which stays consistent with Equals because equal sections share the same
    ''' Name.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return Me.Name.GetHashCode()
    End Function
End Class

Friend Class INISectionComparer
    Implements IComparer

#Region " IComparer Members "

    ''' <summary>
    ''' Orders by lower-cased Name, so "Main" and "main" compare as 0 although Equals tells them
    ''' apart; x and y are read late-bound, which Option Strict Off permits.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim xName As String = LCase(x.Name)
        Dim yName As String = LCase(y.Name)
        Return xName.CompareTo(yName)
    End Function

#End Region

End Class
