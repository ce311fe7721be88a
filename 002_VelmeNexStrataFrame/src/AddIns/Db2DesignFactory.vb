' Creates DB2 connections and parameters through ADO.NET's DbProviderFactories rather than a fixed
' provider type. The provider invariant name comes from the solution's preferences record, with
' IBM.Data.DB2 as the default. The factory resolved from that name is cached in a shared field.
' GetDb2Connection and GetDb2Parameter both call EnsureProvider first, which throws if no factory
' can be resolved.
Imports System.Data.Common
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.Extensibility
Imports VelmeNex.StrataFrame.Extensibility.BusinessObjects

Namespace AddIns

    Public Class Db2DesignFactory


        ''' <summary>
        ''' Once this is set, later changes to the preferred provider name are not seen while the
        ''' field keeps its value.
        ''' </summary>
        Shared _Factory As DbProviderFactory

        Public Shared ReadOnly Property IsDb2Available() As Boolean
            Get
                If _Factory Is Nothing Then
                    ' A failed lookup leaves _Factory as Nothing, so the property returns False
                    ' and the next read tries again.
                    Try
                        _Factory = DbProviderFactories.GetFactory(DB2ProviderName)
                    Catch ex As Exception

                    End Try
                End If

                Return _Factory IsNot Nothing
            End Get
        End Property

        Public Shared ReadOnly Property DB2ProviderName() As String
            Get

                Dim providerName As String = "IBM.Data.DB2"

                Using prefBo As DTEPreferencesBO = New DTEPreferencesBO

                    prefBo.FillBySolutionName()

                    ' If the solution has no preferences row, the name stays at the default.
                    If prefBo.Count > 0 Then
                        providerName = prefBo.pref_Db2ProviderName
                    Else
                        providerName = "IBM.Data.DB2"
                    End If


                End Using

                Return providerName


            End Get
        End Property

        Shared Sub EnsureProvider()
            If Not IsDb2Available Then
                Throw New InvalidOperationException("The DB2 provider " & DB2ProviderName & " is not installed.")
            End If
        End Sub

        Public Shared Function GetDb2Connection(ByVal ConnString As String) As DbConnection
            EnsureProvider()
            Dim conn As DbConnection = _Factory.CreateConnection()
            conn.ConnectionString = ConnString
            Return conn
        End Function

        Public Shared Function GetDb2Parameter() As DbParameter
            EnsureProvider()
            Return _Factory.CreateParameter()
        End Function

    End Class
End Namespace
