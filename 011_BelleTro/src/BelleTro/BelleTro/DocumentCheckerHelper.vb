' Finds which SolidWorks versions are registered on this machine and which one is the current
' version. GetSWXVersions gives GetSWXVersionIndex a new, empty collection. GetSWXVersionIndex
' fills it with the version numbers it finds in the registry and returns where the current version
' sits in that list. The current version comes from resolving the version-independent ProgID
' through ole32. When that lookup fails, or the version is not in the list, the index is 0, the
' same value the first entry gets.
Option Strict Off
Imports System.Collections.Specialized
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swpublished
Imports System.Runtime.InteropServices.Marshal
Imports DocumentCheckerHelpers = DocumentGeometry.GeometryUtilities

Namespace BelleTro.BelleTro

    Public NotInheritable Class DocumentCheckerHelper

        ''' <summary>
        ''' Both ole32 calls return an HRESULT; the caller treats only 0 as success and any other
        ''' value as failure.
        ''' </summary>
        <DllImport("ole32.dll", EntryPoint:="CLSIDFromProgID", CharSet:=CharSet.Auto, SetLastError:=True)>
        Public Shared Function CLSIDFromProgID(<[In]()> ByVal TSzProgID As String, <Out()> ByRef T As Guid) As Integer
        End Function

        <DllImport("ole32.dll", EntryPoint:="ProgIDFromCLSID", CharSet:=CharSet.Auto, SetLastError:=True)>
        Public Shared Function ProgIDFromCLSID(<[In]()> ByRef clsid As Guid, <Out()> ByRef lplpszProgID As String) As Integer
        End Function

        ''' <summary>
        ''' Needs a non-Nothing collection, which it fills as a side effect; with Nothing it probes
        ''' nothing and returns 0.
        ''' </summary>
        Private Shared Function GetSWXVersionIndex(ByRef InstalledSWXVersion As StringCollection) As Long
            Dim progId As String = Nothing
            Dim clsid As Guid
            Dim ok As Boolean = True
            Dim currentVersion As String = ""

            GetSWXVersionIndex = 0

            If InstalledSWXVersion IsNot Nothing Then
                ' Maps the version-independent ProgID to the current CLSID, then back to a
                ' versioned ProgID. The suffix after the last dot is the version, e.g.
                ' "SldWorks.Application.30" gives "30".
                ' Without ole32 (as under Mono) the current version stays unknown.
                Try
                ' The single ok flag chains the steps, so each later step runs only if every
                ' earlier one succeeded; any exception also clears it.
                If Not CLSIDFromProgID("SldWorks.Application", clsid) = 0 Then
                    ok = False
                End If
                If ok Then
                    If Not ProgIDFromCLSID(clsid, progId) = 0 Then
                        ok = False
                    End If
                    If ok Then
                        Dim i As Integer = progId.LastIndexOf("."c)
                        If i = -1 Then
                            ok = False
                        End If
                        If ok Then
                            currentVersion = progId.Substring(i + 1)
                            If currentVersion = "" Then ok = False
                        End If
                    End If
                End If
                Catch
                    ok = False
                End Try
                ' Probes versioned ProgIDs 20 through 40 in ascending order. A version counts as
                ' installed when its CLSID subkey has a non-empty default value, so the list ends
                ' up sorted. Exceptions are swallowed per key, so one unreadable key does not stop
                ' the scan.
                For i As Integer = 20 To 40
                    Try
                        Dim rk As RegistryKey = Registry.ClassesRoot.OpenSubKey("SldWorks.Application." + i.ToString + "\CLSID")
                        If Not IsNothing(rk) Then
                            Dim s As String = rk.GetValue("", "")
                            If Not String.IsNullOrEmpty(s) And s <> "" Then
                                ' we found an installed SWX version
                                InstalledSWXVersion.Add(i.ToString())
                            End If
                            rk.Close()
                        End If
                    Catch
                    End Try
                Next
                ' For example, if versions 28 and 30 are installed and the current one is "30",
                ' the list is {"28","30"} and the result is 1.
                If ok Then
                    For i As Integer = 0 To InstalledSWXVersion.Count - 1
                        If InstalledSWXVersion(i) = currentVersion Then
                            Return i
                        End If
                    Next
                End If
                Return 0
            Else
                Return 0
            End If

        End Function

        ''' <summary>
        ''' Always replaces the caller's collection with a new one, then narrows the Long index to
        ''' Integer.
        ''' </summary>
        Public Shared Sub GetSWXVersions(ByRef Current_sw_version_index As Integer, ByRef cInstalled_sw_versions As StringCollection)
            cInstalled_sw_versions = New StringCollection()
            Current_sw_version_index = CInt(GetSWXVersionIndex(cInstalled_sw_versions))
            ' With an empty list the user is told, and the index stays 0.
            If cInstalled_sw_versions.Count = 0 Then
                MessageBox.Show("No version of SolidWorks installed.")
            End If
        End Sub

    End Class
End Namespace
