' Wraps the symbol kernel for outside callers. The constructor builds one cPruefsymbole from the
' application object, and each public method forwards to it and reports a Boolean outcome.
Namespace PWInspect.Interface
    Public Class cPWInspect
        Implements IPWInspect

        Private mPruefsym As PWInspect.Kernel.cPruefsymbole
        Private mSwAPP As Object
        ''' <summary>
        ''' Given Nothing for swapp, both fields stay Nothing, and every method then returns False
        ''' without doing anything.
        ''' </summary>
        Sub New(ByVal swapp As Object, _
                ByVal silent_batch_mode As Boolean)
            MyBase.New()
            mPruefsym = Nothing
            mSwAPP = Nothing
            If Not IsNothing(swapp) Then
                mSwAPP = swapp
                mPruefsym = New PWInspect.Kernel.cPruefsymbole(swapp, Nothing, silent_batch_mode, False)
            End If
        End Sub

        Public Function InsertSymbols(ByVal INIFilename As String) As Boolean Implements IPWInspect.InsertSymbols
            Dim chk As Boolean
            If Not (IsNothing(mPruefsym)) Then
                ' Settings are read from the INI file into the kernel's options first, so the
                ' insertion that follows runs with them. UpdateSymbolTable does the same before
                ' updating the table.
                mPruefsym.GetOptions.readsettings(INIFilename)
                chk = mPruefsym.InsertPruefsymbole(Nothing)
            Else
                chk = False
            End If
            Return chk
        End Function
        Public Function UpdateSymbolTable(ByVal INIFilename As String) As Boolean Implements IPWInspect.UpdateSymbolTable
            Dim chk As Boolean
            If Not (IsNothing(mPruefsym)) Then
                mPruefsym.GetOptions.readsettings(INIFilename)
                chk = mPruefsym.UpdateTableOnly()
            Else
                chk = False
            End If
            Return chk
        End Function


        Public Function DeleteSymbols() As Boolean Implements IPWInspect.DeleteSymbols
            Dim chk As Boolean
            If Not (IsNothing(mPruefsym)) Then
                ' Deletion runs through a Shared method on the stored application and its active
                ' document. The kernel object serves only as the check that construction
                ' succeeded.
                chk = Kernel.cPruefsymbole.DeletePS_BlockDefs( _
                    mSwAPP, _
                    mSwAPP.ActiveDoc, _
                    True)
            Else
                chk = False
            End If
            Return chk
        End Function

    End Class

End Namespace
