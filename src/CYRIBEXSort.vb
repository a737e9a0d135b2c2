''' <summary>
''' Orders lists of keyed items. Item_Int32Sort and Item_StringSort pair a key (No) with a payload
''' (Data) and compare by key. The two sorter classes reorder an ArrayList of Item_StringSort in
''' place: CYRIBEXListDataSort takes the list and the case option as arguments, while
''' CYRIBEXArrayListDataSort holds them as properties and offers a quicksort and a Shell sort. Both
''' sorters compare keys with VB's string &lt; and &gt; operators, optionally on upper-cased keys.
''' They swap in newly built copies of items instead of moving the original objects.
''' </summary>
Public Class CYRIBEXSort

    Public Class Item_Int32Sort
        Implements IComparable(Of Item_Int32Sort)
        Implements IComparable

        ''' <summary>
        ''' The only value CompareTo looks at; Data is carried along and never compared.
        ''' </summary>
        Private Int32Cls_No As Integer = Nothing
        Private ObjCls_Data As Object = Nothing

        Public ReadOnly Property No As Integer
            Get
                Return Int32Cls_No
            End Get
        End Property
        Public ReadOnly Property Data As Object
            Get
                Return ObjCls_Data
            End Get
        End Property

        Public Sub New(IntVal_No As Integer, ObjVal_Object As Object)

            Try
                Int32Cls_No = IntVal_No
                ObjCls_Data = ObjVal_Object
            Catch ex As Exception
                ' NOP
            End Try

        End Sub

        Public Overloads Function CompareTo(other As Item_Int32Sort) As Integer Implements IComparable(Of Item_Int32Sort).CompareTo

            ' A non-null item always ranks after Nothing.
            If other Is Nothing Then Return 1

            Return Me.No.CompareTo(other.No)

        End Function

        Public Overloads Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo

            If obj Is Nothing Then Return 1

            ' The exact runtime types must match, so an instance of a derived class is rejected
            ' here.
            If Me.GetType() IsNot obj.GetType() Then Throw New ArgumentException("別の型とは比較できません。", "obj")

            Return Me.CompareTo(DirectCast(obj, Item_Int32Sort))

        End Function

    End Class

    Public Class Item_StringSort
        Implements IComparable(Of Item_StringSort)
        Implements IComparable

        Private StrCls_No As String = Nothing
        Private ObjCls_Data As Object = Nothing

        Public ReadOnly Property No As String
            Get
                Return StrCls_No
            End Get
        End Property
        Public ReadOnly Property Data As Object
            Get
                Return ObjCls_Data
            End Get
        End Property

        Public Sub New()


        End Sub

        Public Sub New(StrVal_No As String, ObjVal_Object As Object)

            Try
                StrCls_No = StrVal_No
                ObjCls_Data = ObjVal_Object
            Catch ex As Exception
                ' NOP
            End Try

        End Sub

        Public Overloads Function CompareTo(other As Item_StringSort) As Integer Implements IComparable(Of Item_StringSort).CompareTo

            If other Is Nothing Then Return 1

            ' String.CompareTo uses culture-sensitive comparison, unlike the < and > operators the
            ' sorters use, so List.Sort on these items can order keys differently from the
            ' sorters.
            Return Me.No.CompareTo(other.No)

        End Function

        Public Overloads Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo

            If obj Is Nothing Then Return 1

            If Me.GetType() IsNot obj.GetType() Then Throw New ArgumentException("別の型とは比較できません。", "obj")

            Return Me.CompareTo(DirectCast(obj, Item_StringSort))

        End Function

    End Class

    Public Class CYRIBEXListDataSort
        Implements IDisposable

        Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
            ' 必要な場合にオーバーライドします
        End Sub

        ''' <summary>
        ''' Sorts ClsRef_List ascending by No. Nothing, or a list of zero or one item, returns True
        ''' unchanged. A failure anywhere in the recursion, such as an element that is not an
        ''' Item_StringSort, is caught here and returns False, and the list may then be partly
        ''' reordered.
        ''' </summary>
        Public Function Sort_ItemStringSort(ByRef ClsRef_List As ArrayList, Optional BlnVal_ULCaseEqual As Boolean = False) As Boolean

            Sort_ItemStringSort = False

            Try
                Dim IntLoc_MinIndex As Integer = 0
                Dim IntLoc_MaxIndex As Integer = 0

                If ClsRef_List Is Nothing Then
                    IntLoc_MaxIndex = 0
                Else
                    IntLoc_MaxIndex = ClsRef_List.Count - 1
                End If

                If IntLoc_MaxIndex > 0 Then Sort_ItemStringSort_Sub(ClsRef_List, IntLoc_MinIndex, IntLoc_MaxIndex, BlnVal_ULCaseEqual)
                Sort_ItemStringSort = True

            Catch ex As Exception
                ' NOP
            End Try

        End Function
        Private Sub Sort_ItemStringSort_Sub(ByRef ClsRef_List As ArrayList, ByVal IntVal_MinIndex As Integer,
                                            ByVal IntVal_MaxIndex As Integer, ByVal BlnVal_ULCaseEqual As Boolean)

            Try
                ' This check only rules out the range 0..0. Every call passes Min < Max, so each
                ' range that gets here has at least two items.
                If 0 < IntVal_MinIndex + IntVal_MaxIndex Then
                    ' The pivot is the key string at the middle index, taken once, so later swaps
                    ' that move that item do not change the pivot.
                    Dim intLoc_MedIndex As Integer = (IntVal_MinIndex + IntVal_MaxIndex) \ 2
                    Dim ClsLoc_MedVal As Item_StringSort = DirectCast(ClsRef_List(intLoc_MedIndex), Item_StringSort)
                    Dim StrLoc_MedStr As String = ClsLoc_MedVal.No

                    Dim intLoc_MinI As Integer = IntVal_MinIndex
                    Dim intLoc_MaxI As Integer = IntVal_MaxIndex
                    ' MinI skips keys below the pivot, MaxI skips keys above it, and the pair
                    ' where both stop is swapped. For keys d,a,c,b,e the pivot is c: d and b swap
                    ' to give b,a,c,d,e, then both indices meet on c at 2, which leaves 0..1 and
                    ' 3..4 to sort.
                    Do
                        Dim ClsLoc_Val1 As Item_StringSort = DirectCast(ClsRef_List(intLoc_MinI), Item_StringSort)
                        Dim BlnLoc_Val1_V_StrridMed As Boolean = False
                        If BlnVal_ULCaseEqual = True Then
                            ' Both sides are upper-cased with the current culture, so keys that
                            ' differ only in case compare as equal.
                            If ClsLoc_Val1.No.ToUpper < StrLoc_MedStr.ToUpper Then BlnLoc_Val1_V_StrridMed = True
                        Else
                            If ClsLoc_Val1.No < StrLoc_MedStr Then BlnLoc_Val1_V_StrridMed = True
                        End If

                        If BlnLoc_Val1_V_StrridMed = True Then
                            intLoc_MinI += 1
                        Else
                            Do
                                Dim ClsLoc_Val2 As Item_StringSort = DirectCast(ClsRef_List(intLoc_MaxI), Item_StringSort)
                                Dim BlnLoc_Val2_V_StrridMed As Boolean = False

                                If BlnVal_ULCaseEqual = True Then
                                    If ClsLoc_Val2.No.ToUpper > StrLoc_MedStr.ToUpper Then BlnLoc_Val2_V_StrridMed = True
                                Else
                                    If ClsLoc_Val2.No > StrLoc_MedStr Then BlnLoc_Val2_V_StrridMed = True
                                End If

                                ' Neither scan can leave the range. Before any swap, the pivot
                                ' item stops both scans, and each swap leaves a key behind that
                                ' stops the opposite scan.
                                If BlnLoc_Val2_V_StrridMed = False Then Exit Do
                                intLoc_MaxI -= 1
                            Loop
                            ' This is the partition loop's only exit. Once the indices meet or
                            ' cross, nothing left of MinI is above the pivot and nothing right of
                            ' MaxI is below it.
                            If intLoc_MinI >= intLoc_MaxI Then Exit Do

                            Dim ClsLoc_Max As Item_StringSort = DirectCast(ClsRef_List(intLoc_MaxI), Item_StringSort)
                            ' Both slots get new objects with the same No and Data, so afterwards
                            ' the list can hold different instances from the ones the caller put
                            ' in.
                            Dim ClsLoc_Max_Cpy As New Item_StringSort(ClsLoc_Max.No, ClsLoc_Max.Data)

                            Dim ClsLoc_Min As Item_StringSort = DirectCast(ClsRef_List(intLoc_MinI), Item_StringSort)
                            Dim ClsLoc_Min_Cpy As New Item_StringSort(ClsLoc_Min.No, ClsLoc_Min.Data)

                            ClsRef_List(intLoc_MaxI) = Nothing
                            ClsRef_List(intLoc_MinI) = Nothing

                            ClsRef_List(intLoc_MaxI) = ClsLoc_Min_Cpy
                            ClsRef_List(intLoc_MinI) = ClsLoc_Max_Cpy

                            intLoc_MinI += 1
                            intLoc_MaxI -= 1

                        End If
                    Loop
                    ' Only sides that still hold two or more items are sorted again.
                    If IntVal_MinIndex < intLoc_MinI - 1 Then
                        Call Sort_ItemStringSort_Sub(ClsRef_List, IntVal_MinIndex, intLoc_MinI - 1, BlnVal_ULCaseEqual)
                    End If
                    If IntVal_MaxIndex > intLoc_MaxI + 1 Then
                        Call Sort_ItemStringSort_Sub(ClsRef_List, intLoc_MaxI + 1, IntVal_MaxIndex, BlnVal_ULCaseEqual)
                    End If
                End If

            Catch ex As Exception
                ' Rethrows, so the failure reaches the outer Sort_ItemStringSort and becomes
                ' False.
                Throw
            End Try

        End Sub

    End Class

    Public Class CYRIBEXArrayListDataSort
        Implements IDisposable

        Public Sub New()

        End Sub

        Public Overridable Sub Dispose() Implements IDisposable.Dispose

            Try
                If True = True Then
                    ' Only drops the reference; the list and its items are left as they are.
                    Cls_List = Nothing
                End If

            Catch ex As Exception
                ' NOP
            End Try

        End Sub

        Private Cls_List As ArrayList = Nothing
        Public Property List As ArrayList
            Set(value As ArrayList)
                Cls_List = value
            End Set
            Get
                Return Cls_List
            End Get
        End Property

        ''' <summary>
        ''' When True, both sorters compare upper-cased keys, so case is ignored.
        ''' </summary>
        Private BlnCls_ULCaseEqual As Boolean = False
        Public Property ULCaseEqual As Boolean
            Set(value As Boolean)
                BlnCls_ULCaseEqual = value
            End Set
            Get
                Return BlnCls_ULCaseEqual
            End Get
        End Property

        ''' <summary>
        ''' Shell sort of List by No, using the same comparison rule as the quicksort. It returns
        ''' False when List is Nothing or any step fails, and then the list may be partly reordered.
        ''' An empty list returns True.
        ''' </summary>
        Public Function ShellSort_ItemStringSort() As Boolean

            ShellSort_ItemStringSort = False

            Try
                If Cls_List Is Nothing = False Then
                    Dim IntLoc_End As Integer = Cls_List.Count - 1
                    Dim IntLoc_L As Integer = Cls_List.Count
                    ' The gap grows by 3g+1 while it is below a third of the count: for 100 items
                    ' it stops at 40. Dividing by 3 with CInt rounding then gives 13, 4, 1 and
                    ' finally 0, which ends the passes.
                    Dim IntLoc_I As Integer = 1
                    While IntLoc_I < Int(IntLoc_L / 3)
                        IntLoc_I = IntLoc_I * 3 + 1
                    End While
                    While IntLoc_I > 0
                        ' Gapped insertion: the item at J walks back one gap at a time, swapping
                        ' with the item a gap earlier while its key is smaller.
                        For J As Integer = IntLoc_I To IntLoc_End
                            Dim K As Integer = J

                            Dim ClsLoc_Item As Item_StringSort = DirectCast(Cls_List(K), Item_StringSort)
                            Dim ClsLoc_Item_Cp As New Item_StringSort(ClsLoc_Item.No, ClsLoc_Item.Data)
                            ' The comparison keeps using the item fetched at J. Its key equals
                            ' that of the copy now at K, so it follows the moving item.
                            While K >= IntLoc_I
                                Dim ClsLoc_UL As Item_StringSort = DirectCast(Cls_List(K - IntLoc_I), Item_StringSort)
                                Dim BlnLoc_EndLoop As Boolean = False
                                If BlnCls_ULCaseEqual = True Then
                                    If ClsLoc_Item.No.ToUpper >= ClsLoc_UL.No.ToUpper Then BlnLoc_EndLoop = True
                                Else
                                    If ClsLoc_Item.No >= ClsLoc_UL.No Then BlnLoc_EndLoop = True
                                End If
                                ' Using >= stops the walk at equal keys, so within a pass equal
                                ' keys do not pass each other.
                                If BlnLoc_EndLoop = True Then Exit While

                                Dim ClsLoc_Cur As Item_StringSort = DirectCast(Cls_List(K), Item_StringSort)
                                ClsLoc_UL = DirectCast(Cls_List(K - IntLoc_I), Item_StringSort)
                                Dim ClsLoc_Max_Cpy As New Item_StringSort(ClsLoc_Cur.No, ClsLoc_Cur.Data)
                                Dim ClsLoc_Min_Cpy As New Item_StringSort(ClsLoc_UL.No, ClsLoc_UL.Data)

                                Cls_List(K) = ClsLoc_Min_Cpy
                                Cls_List(K - IntLoc_I) = ClsLoc_Max_Cpy
                                K -= IntLoc_I
                            End While
                            ' Writes one more copy of the moving item into the slot the swaps
                            ' already brought it to.
                            Cls_List(K) = ClsLoc_Item_Cp
                        Next J
                        IntLoc_I = CInt(IntLoc_I / 3)
                    End While
                    ShellSort_ItemStringSort = True
                End If

            Catch ex As Exception
                ' NOP
            End Try

        End Function

        ''' <summary>
        ''' Same quicksort as CYRIBEXListDataSort, but on List and ULCaseEqual. Unlike that
        ''' version, a List of Nothing returns False.
        ''' </summary>
        Public Function Sort_ItemStringSort() As Boolean

            Sort_ItemStringSort = False
            Try
                If Cls_List Is Nothing = False Then
                    Dim IntLoc_MinIndex As Integer = 0
                    Dim IntLoc_MaxIndex As Integer = 0

                    If Cls_List Is Nothing Then
                        IntLoc_MaxIndex = 0
                    Else
                        IntLoc_MaxIndex = Cls_List.Count - 1
                    End If

                    ' Lists of zero or one item skip the recursion and return True.
                    If IntLoc_MaxIndex > 0 Then Call Sort_ItemStringSort_Sub(IntLoc_MinIndex, IntLoc_MaxIndex)
                    Sort_ItemStringSort = True
                End If

            Catch ex As Exception
                ' NOP
            End Try

        End Function

        ''' <summary>
        ''' Same partition as CYRIBEXListDataSort.Sort_ItemStringSort_Sub; the two must stay in
        ''' step.
        ''' </summary>
        Private Sub Sort_ItemStringSort_Sub(ByVal IntVal_MinIndex As Integer, ByVal IntVal_MaxIndex As Integer)

            Try
                If 0 < IntVal_MinIndex + IntVal_MaxIndex Then

                    Dim intLoc_MedIndex As Integer = (IntVal_MinIndex + IntVal_MaxIndex) \ 2
                    Dim ClsLoc_MedVal As Item_StringSort = DirectCast(Cls_List(intLoc_MedIndex), Item_StringSort)
                    Dim StrLoc_MedStr As String = ClsLoc_MedVal.No

                    Dim intLoc_MinI As Integer = IntVal_MinIndex
                    Dim intLoc_MaxI As Integer = IntVal_MaxIndex
                    Do
                        Dim ClsLoc_Val1 As Item_StringSort = DirectCast(Cls_List(intLoc_MinI), Item_StringSort)
                        Dim BlnLoc_Val1_V_StrridMed As Boolean = False

                        If BlnCls_ULCaseEqual = True Then
                            If ClsLoc_Val1.No.ToUpper < StrLoc_MedStr.ToUpper Then BlnLoc_Val1_V_StrridMed = True
                        Else
                            If ClsLoc_Val1.No < StrLoc_MedStr Then BlnLoc_Val1_V_StrridMed = True
                        End If

                        If BlnLoc_Val1_V_StrridMed = True Then
                            intLoc_MinI += 1
                        Else
                            Do
                                Dim ClsLoc_Val2 As Item_StringSort = DirectCast(Cls_List(intLoc_MaxI), Item_StringSort)
                                Dim BlnLoc_Val2_V_StrridMed As Boolean = False

                                If BlnCls_ULCaseEqual = True Then
                                    If ClsLoc_Val2.No.ToUpper > StrLoc_MedStr.ToUpper Then BlnLoc_Val2_V_StrridMed = True
                                Else
                                    If ClsLoc_Val2.No > StrLoc_MedStr Then BlnLoc_Val2_V_StrridMed = True
                                End If

                                If BlnLoc_Val2_V_StrridMed = False Then Exit Do
                                intLoc_MaxI -= 1
                            Loop
                            If intLoc_MinI >= intLoc_MaxI Then Exit Do

                            Dim ClsLoc_Max As Item_StringSort = DirectCast(Cls_List(intLoc_MaxI), Item_StringSort)
                            Dim ClsLoc_Max_Cpy As New Item_StringSort(ClsLoc_Max.No, ClsLoc_Max.Data)

                            Dim ClsLoc_Min As Item_StringSort = DirectCast(Cls_List(intLoc_MinI), Item_StringSort)
                            Dim ClsLoc_Min_Cpy As New Item_StringSort(ClsLoc_Min.No, ClsLoc_Min.Data)

                            Cls_List(intLoc_MaxI) = Nothing
                            Cls_List(intLoc_MinI) = Nothing

                            Cls_List(intLoc_MaxI) = ClsLoc_Min_Cpy
                            Cls_List(intLoc_MinI) = ClsLoc_Max_Cpy

                            intLoc_MinI += 1
                            intLoc_MaxI -= 1

                        End If
                    Loop
                    If IntVal_MinIndex < intLoc_MinI - 1 Then
                        Call Sort_ItemStringSort_Sub(IntVal_MinIndex, intLoc_MinI - 1)
                    End If
                    If IntVal_MaxIndex > intLoc_MaxI + 1 Then
                        Call Sort_ItemStringSort_Sub(intLoc_MaxI + 1, IntVal_MaxIndex)
                    End If

                End If

            Catch ex As Exception
                ' Rethrows to Sort_ItemStringSort, which turns any failure into False.
                Throw
            End Try

        End Sub

    End Class

End Class
