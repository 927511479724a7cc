''' <summary>
''' Turns a stored change description, a Hashtable whose "t" entry is a short type tag, back into a
''' change object by calling the matching class's FromDesc with the same table. Three entry points
''' cover three result interfaces: GetInnerModify handles the plain value and array item changes,
''' GetModify the entire, report, group, content and element changes, and GetModifyTransaction the
''' same set as GetModify without the two selection tags but with "tr" for a whole transaction. Any
''' tag a function does not list yields Nothing, so callers have to test the result before use.
''' </summary>
Module DescToModify
    '変更トランザクションを実体化する。
    Public Function GetInnerModify(ByVal d As System.Collections.Hashtable _
        ) As IInnerModify
        ' Only the five inner kinds are recognized here; a tag such as "e" or "tr" gives Nothing
        ' from this function.
        Select Case d("t")
            Case "m"
                Return Modify.FromDesc(d)
            Case "aa"
                Return ModifyArrayAddItem.FromDesc(d)
            Case "am"
                Return ModifyArrayMoveItem.FromDesc(d)
            Case "ar"
                Return ModifyArrayRemoveItem.FromDesc(d)
            Case "arp"
                Return ModifyArrayReplaceItem.FromDesc(d)
            Case Else
                Return Nothing
        End Select
    End Function

    Public Function GetModify(ByVal d As System.Collections.Hashtable _
        ) As IModify
        ' The selection tags "gc" and "ess" are accepted here but not by GetModifyTransaction,
        ' while "tr" gets no case here and falls through to Nothing.
        Select Case d("t")
            Case "e"
                Return ModifyEntire.FromDesc(d)
            Case "r"
                Return ModifyReport.FromDesc(d)
            Case "rig"
                Return ModifyReportInsertGroup.FromDesc(d)
            Case "g"
                Return ModifyGroup.FromDesc(d)
            Case "ga"
                Return ModifyGroupAscend.FromDesc(d)
            Case "gac"
                Return ModifyGroupAddContent.FromDesc(d)
            Case "gmc"
                Return ModifyGroupMoveContent.FromDesc(d)
            Case "grc"
                Return ModifyGroupRemoveContent.FromDesc(d)
            Case "grcp"
                Return ModifyGroupRemoveContentPreserve.FromDesc(d)
            Case "gc"
                Return ModifyGroupSelect.FromDesc(d)
            Case "cgmc"
                Return ModifyCrossGroupMoveContent.FromDesc(d)
            Case "c"
                Return ModifyContent.FromDesc(d)
            Case "cag"
                Return ModifyContentAddGroup.FromDesc(d)
            Case "cig"
                Return ModifyContentInsertGroup.FromDesc(d)
            Case "crg"
                Return ModifyContentRemoveGroup.FromDesc(d)
            Case "cas"
                Return ModifyContentAddSubContent.FromDesc(d)
            Case "cms"
                Return ModifyContentMoveSubContent.FromDesc(d)
            Case "crs"
                Return ModifyContentRemoveSubContent.FromDesc(d)
            Case "ccmg"
                Return ModifyCrossContentMoveGroup.FromDesc(d)
            Case "es"
                Return ModifyElements.FromDesc(d)
            Case "ess"
                Return ModifyElementsSelect.FromDesc(d)
            Case Else
                Return Nothing
        End Select
    End Function

    Public Function GetModifyTransaction(ByVal d As System.Collections.Hashtable _
        ) As IModifyTransaction
        ' Dispatches like GetModify except that "gc" and "ess" fall through to Nothing.
        Select Case d("t")
            Case "e"
                Return ModifyEntire.FromDesc(d)
            Case "r"
                Return ModifyReport.FromDesc(d)
            Case "rig"
                Return ModifyReportInsertGroup.FromDesc(d)
            Case "g"
                Return ModifyGroup.FromDesc(d)
            Case "ga"
                Return ModifyGroupAscend.FromDesc(d)
            Case "gac"
                Return ModifyGroupAddContent.FromDesc(d)
            Case "gmc"
                Return ModifyGroupMoveContent.FromDesc(d)
            Case "grc"
                Return ModifyGroupRemoveContent.FromDesc(d)
            Case "grcp"
                Return ModifyGroupRemoveContentPreserve.FromDesc(d)
            Case "cgmc"
                Return ModifyCrossGroupMoveContent.FromDesc(d)
            Case "c"
                Return ModifyContent.FromDesc(d)
            Case "cag"
                Return ModifyContentAddGroup.FromDesc(d)
            Case "cig"
                Return ModifyContentInsertGroup.FromDesc(d)
            Case "crg"
                Return ModifyContentRemoveGroup.FromDesc(d)
            Case "cas"
                Return ModifyContentAddSubContent.FromDesc(d)
            Case "cms"
                Return ModifyContentMoveSubContent.FromDesc(d)
            Case "crs"
                Return ModifyContentRemoveSubContent.FromDesc(d)
            Case "ccmg"
                Return ModifyCrossContentMoveGroup.FromDesc(d)
            Case "es"
                Return ModifyElements.FromDesc(d)
            Case "tr"
                ' "tr" is the one tag unique to this function, rebuilding a ModifyTransaction from
                ' the same table.
                Return ModifyTransaction.FromDesc(d)
            Case Else
                Return Nothing
        End Select
    End Function

End Module
