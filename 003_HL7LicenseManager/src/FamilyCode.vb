''' <summary>
''' Holds family-code records loaded from a DataTable in a SortedList keyed by the upper-cased
''' FamilyCode, and hands out copies through the default indexer. UpdateObject writes Owned and
''' Activated counts into the stored records. Each HTFamilyCode works out Available from those two
''' counts. Lookups ignore case because loading, the indexer and UpdateObject all upper-case the
''' key.
''' </summary>
Public Class HTFamilyCodes
    Private myListofCodes As New SortedList

    Public Sub New(ByVal dt As DataTable)
        Try
            ' Columns are read by name, so a missing column or a DBNull value throws; the
            ' exception is swallowed and loading stops, keeping the rows already added.
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim pCode As New HTFamilyCode
                pCode.FamilyCode = dt.Rows(i).Item("FamilyCode")
                pCode.CodeDescription = dt.Rows(i).Item("CodeDescription")
                pCode.IsLegacy = dt.Rows(i).Item("IsLegacy")
                pCode.IsLegacyActivation = dt.Rows(i).Item("IsLegacyActivation")
                ' SortedList.Add throws on a duplicate key, so a second row whose code differs
                ' only in case ends the loop at that row.
                myListofCodes.Add(pCode.FamilyCode.ToUpper, pCode)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return myListofCodes.Count
        End Get
    End Property

    Default Public ReadOnly Property FamilyCode(ByVal strKey As String) As HTFamilyCode
        Get
            Try
                With myListofCodes
                    If .IndexOfKey(strKey.ToUpper) >= 0 Then
                        Dim t As HTFamilyCode = myListofCodes(strKey.ToUpper)
                        ' A fresh object with four fields copied is returned, so callers cannot
                        ' change the stored record; Owned and Activated are not copied and stay 0
                        ' in the copy.
                        Return New HTFamilyCode With {.FamilyCode = t.FamilyCode, .CodeDescription = t.CodeDescription, .IsLegacy = t.IsLegacy, .IsLegacyActivation = t.IsLegacyActivation}
                    Else
                        ' An unknown code still yields an object, carrying the upper-cased key and
                        ' a placeholder description, never Nothing.
                        Return New HTFamilyCode With {.FamilyCode = strKey.ToUpper, .CodeDescription = "HL7 Utility?"}
                    End If
                End With
            Catch ex As Exception
                Return New HTFamilyCode With {.FamilyCode = strKey.ToUpper, .CodeDescription = ex.Message}
            End Try
        End Get
    End Property

    Public Sub UpdateObject(ByVal oCode As HTFamilyCode)
        Try
            With myListofCodes
                ' Codes that the constructor did not load are ignored, and only Owned and
                ' Activated are taken from oCode.
                If .IndexOfKey(oCode.FamilyCode.ToUpper) >= 0 Then
                    Dim mCode As HTFamilyCode = myListofCodes(oCode.FamilyCode.ToUpper)
                    mCode.Owned = oCode.Owned
                    mCode.Activated = oCode.Activated
                End If
            End With
        Catch ex As Exception
        End Try

    End Sub

End Class
Public Class HTFamilyCode
    Public Property FamilyCode As String = ""
    Public Property CodeDescription As String = ""
    Public Property IsLegacy As Boolean = False
    Public Property IsLegacyActivation As Boolean = False
    Public Property Owned As Integer = 0
    Public Property Activated As Integer = 0
    Public ReadOnly Property Available As Integer
        Get
            Try
                ' Example: Owned 5 and Activated 2 give 3, while Owned 5 and Activated 7 give 0
                ' because the result is clamped at zero.
                If Owned = 0 Then Return 0
                Dim hold As Integer = Owned - Activated
                If hold < 0 Then hold = 0
                Return hold
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
End Class
