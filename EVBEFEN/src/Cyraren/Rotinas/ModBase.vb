Option Strict Off
Option Explicit On

Imports System.Reflection
Imports EVBEFEN.Cyraren.Classes
Imports System.Data
Imports System.Data.SqlClient


Namespace Cyraren.Rotinas
    Module ModBase


        'Incluido a 10/03/2005



        Public Function AppPath() As String

            Dim strMainFile As String

            strMainFile = [Assembly].GetExecutingAssembly.GetModules()(0).FullyQualifiedName

            Return IO.Path.GetFullPath(strMainFile)

        End Function

        Public Function CVHoraTextoSQL(ByVal dt As Date) As String
            CVHoraTextoSQL = "'" & dt.ToString("HH:mm") & "'"
        End Function

        Public Function CVHoraTexto(ByVal dt As Date) As String

            CVHoraTexto = dt.ToString("HH:mm")

        End Function


        Public Function CVTextoData(ByVal sData As String) As Date
            If Len(Trim$(sData)) = 0 Then sData = Today.ToString("yyyy-MM-dd")

            If Mid(sData, 5, 1) = "-" Then
                CVTextoData = DateSerial(Val(Left(sData, 4)), Val(Mid(sData, 6, 2)), Val(Right(sData, 2)))
            Else
                CVTextoData = DateSerial(Val(Right(sData, 4)), Val(Mid(sData, 4, 2)), Val(Left(sData, 2)))
            End If
        End Function

        Public Function InverteData(ByVal dt As String) As String
            If Mid(dt, 5, 1) = "-" Then
                InverteData = Right(dt, 2) & "-" & Mid(dt, 6, 2) & "-" & Left(dt, 4)
            Else
                InverteData = Right(dt, 4) & "-" & Mid(dt, 4, 2) & "-" & Left(dt, 2)
            End If
        End Function

        Public Function CVDataTextoSQL(ByVal dt As Date) As String
            CVDataTextoSQL = "'" & dt.ToString("yyyy-MM-dd") & "'"
        End Function

        Public Function ValSQL(ByVal sNumero As String) As Decimal
            ValSQL = CDec("" & sNumero)
        End Function

        Public Function ValMoeda(ByVal sNumero As String, ByVal nDec As Short) As Decimal
            ValMoeda = System.Math.Round(Val(sNumero), nDec)
        End Function

        Public Function ConverteNumeroSQL(ByVal Num As String) As String
            Num = Num.Replace(",", ".")
            ConverteNumeroSQL = Num
        End Function


        Public Function CVTextoSQL(ByVal sCampo As String) As String
            sCampo = sCampo.Replace("'", "´")
            CVTextoSQL = "'" & sCampo & "'"
        End Function

        Public Function CVTextoLeftSQL(ByVal Campo As String, ByVal iLen As Short) As String
            'Igual ao CVSTRSQL mas so passa para a BD o nº de caracteres
            'indicados no comprimento
            Campo = Left(Campo, iLen)
            'verificar se o campo tem plicas inseridas
            Campo = Campo.Replace("'", "´")
            CVTextoLeftSQL = "'" & Campo & "'"
        End Function

        Public Function CVReverteSQL(ByRef Campo As String) As String
            'Reverte da funçao CVTextoSQL
            Campo = Campo.Replace("´", "'")
            CVReverteSQL = Campo
        End Function

        Public Function CalculoIva(ByVal IsentoIva As Boolean, ByVal Incidencia As Decimal, ByVal nTxIva As Decimal, ByVal nCasasDec As Integer) As Decimal
            Dim vCalc As Decimal
            If IsentoIva = False Then
                vCalc = Incidencia * nTxIva
                'Calcular somente ate 5 casas decimais, isto porque no 4 pode estar lá um 5
                'e na verdade já é 6 que irá dar arredondamento para cima. Caso contrário, na somatória pode dar
                'diferenças significativas entre o total de documento e o total para conta
                vCalc = vCalc * System.Math.Pow(10, nCasasDec)
                'truncar o inteiro, se o resto (da centesimilézima para a frente) for > 0,5 arredondar por excesso
                Dim RFT As Decimal
                RFT = Int(vCalc)
                If vCalc - RFT >= 0.5 Then RFT = RFT + 1
                vCalc = RFT / System.Math.Pow(10, nCasasDec)
            Else
                'Se for isenta ou for total de ajuste
                vCalc = 0
            End If
            CalculoIva = vCalc
        End Function

        Public Function CalculoIvaInc(ByVal IsentoIva As Boolean, ByVal Incidencia As Decimal, ByVal nTxIva As Decimal, ByVal nCasasDec As Integer) As Decimal
            Dim vCalc As Decimal
            Dim Base As Decimal
            If IsentoIva = False Then
                'Incidencia contem preço com iva, logo:
                Base = Incidencia / (1 + nTxIva)
                '.... calcular para 5 casas decimais e guardar. Este arredondamento deve-se usar no documento
                vCalc = Incidencia - Base
                'Calcular somente ate 5 casas decimais, isto porque no 4 pode estar lá um 5
                'e na verdade já é 6 que irá dar arredondamento para cima. Caso contrário, na somatória pode dar
                'diferenças significativas entre o total de documento e o total para conta
                vCalc = vCalc * System.Math.Pow(10, nCasasDec)
                'truncar o inteiro, se o resto (da centesimilézima para a frente) for > 0,5 arredondar por excesso
                Dim RFT As Decimal
                RFT = Int(vCalc)
                If vCalc - RFT >= 0.5 Then RFT = RFT + 1
                vCalc = RFT / System.Math.Pow(10, (nCasasDec))
            Else
                vCalc = 0
            End If

            CalculoIvaInc = vCalc

        End Function


        Public Function LeftPad(ByVal ImpCampo As String, ByVal Espacos As Integer) As String
            LeftPad = Left(Trim(ImpCampo) & Space(Espacos), Espacos)
        End Function

        Public Function RightPad(ByVal ImpCampo As String, ByVal Espacos As Integer) As String
            RightPad = Right(Space(Espacos) & Trim(ImpCampo), Espacos)
        End Function

        Public Function CenterPad(ByVal ImpCampo As String, ByVal Espacos As Integer) As String
            Dim i As Integer
            i = Len(Trim(ImpCampo))
            Dim J As Integer
            J = (Espacos - i) \ 2

            If i > Espacos Then
                CenterPad = Mid(Trim(ImpCampo), 1, Espacos)
            Else
                CenterPad = Mid(Space(J) & Trim(ImpCampo) & Space(Espacos), 1, Espacos)
            End If

        End Function

        ''' <summary>
        ''' Descodificação senha
        ''' </summary>
        ''' <param name="Senha">Senha a descodificar</param>
        ''' <returns>Senha descodificada</returns>
        ''' <remarks></remarks>
        Public Function DescodificarSenha(ByVal Senha As String) As String

            Dim Descodificou As Boolean

            'Classe que permite criptar toda a base de dados
            Dim clsCriptar As New Cls2001Criptar

            'Descodificação da password
            Dim clsDescriptar As New cls0000Criptar

            Dim SenhaAverif As String
            Dim x As Short, iPos As Short, iTexto As String

            'igualar senha
            SenhaAverif = Senha

            If Len(Senha) > 4 Then
                If Mid(Senha, 1, 4) = "[SS]" Then
                    'retirar os primeiros 4 caracteres
                    Senha = Mid(Senha, 5)
                    Descodificou = True

                    'tentativa para descodificar via
                    'a nova formula password
                    With clsCriptar
                        .DoDescrypta(Senha, "sa")
                        If Not .Valido Then
                            'não descodificou deve se tentar com a outra passWord
                            With clsDescriptar
                                .DoDescrypta(Senha, "sa")
                                If .Valido Then
                                    Senha = .Texto
                                Else
                                    'Controlar qual dos passwords houve erro de descodificação
                                    Descodificou = False
                                End If
                            End With
                        Else
                            'Descodificou senha correctamente via a nova formula.
                            Senha = .Texto
                        End If
                    End With

                    If Descodificou = True Then
                        iPos = Val(Left(Senha, 2)) Mod 7
                        iTexto = Mid(Senha, 3, Len(Senha) - 4)
                        Senha = ""
                        For x = 1 To Len(iTexto)
                            Senha = Senha & Chr(Asc(Mid(iTexto, x, 1)) + iPos)
                        Next
                    Else
                        Senha = ""
                    End If

                    SenhaAverif = Senha
                End If
            End If

            DescodificarSenha = SenhaAverif

        End Function

        Public Function HaspEspecial(ByVal ID As Integer) As Boolean
            HaspEspecial = ID = 1079312338 Or ID = 774074755 Or ID = 1776788123 Or ID = 627859935
        End Function

        Public Function RetirarEspacos(ByVal s As String) As String
            RetirarEspacos = s.Replace(" ", "")
        End Function


        Public Function InserirDATABASE(ByVal sconn As String, _
                                        ByVal sdataBase As String) As String

            'Devolvido string de ligacao com a 
            'base de dados inserida

            Dim n As Integer

            InserirDATABASE = ""
            Try
                InserirDATABASE = ""

                'Tentar obter a existência de database

                n = InStr(1, UCase$(sconn), UCase$("DATABASE="))
                If n > 0 Then
                    'existe , vemos se tem ";"
                    Dim p As Integer
                    p = InStr(n + Len(UCase$("DATABASE=")), sconn, ";")
                    If p > 0 Then
                        InserirDATABASE = Mid$(sconn, 1, n - 1) & "DATABASE=" & sdataBase & "" & Mid$(sconn, p)
                    Else
                        InserirDATABASE = Mid$(sconn, 1, n - 1) & "DATABASE=" & sdataBase & ""
                    End If
                Else
                    InserirDATABASE = Trim$(sconn)
                    If Mid$(InserirDATABASE, Len(InserirDATABASE), 1) <> ";" Then
                        InserirDATABASE = InserirDATABASE & ";"
                    End If
                    InserirDATABASE = InserirDATABASE & "DATABASE=" & sdataBase & ""
                End If
            Catch ex As Exception
                InserirDATABASE = ""
            End Try
        End Function

        Public Function LerDadosLigacao(ByVal sconn As String, ByRef Servidor As String, _
                                 ByRef BaseDados As String, ByRef User As String, _
                                        ByRef Pwd As String) As Boolean

            'funçao que permite ler os dados da ligação
            'que foi passada por parametro
            User = ""
            Servidor = ""
            BaseDados = ""
            Pwd = ""


            Dim n As Integer

            Try
                'SERVER
                'obter primeira ocurrencia
                n = InStr(1, UCase$(sconn), UCase$("SERVER="))
                If n > 0 Then
                    Dim p As Integer
                    p = InStr(n, sconn, ";")
                    If p > 0 Then
                        Servidor = Mid$(sconn, n + Len("SERVER="), p - n - Len("SERVER="))
                    Else
                        Servidor = Mid$(sconn, n + Len("SERVER="))
                    End If
                End If


                'UID
                'obter primeira ocurrencia
                n = InStr(1, UCase$(sconn), UCase$("UID="))
                If n > 0 Then
                    Dim p As Integer
                    p = InStr(n, sconn, ";")
                    If p > 0 Then
                        User = Mid$(sconn, n + Len("UID="), p - n - Len("UID="))
                    Else
                        User = Mid$(sconn, n + Len("UID="))
                    End If
                End If

                'PWD
                'obter primeira ocurrencia
                n = InStr(1, UCase$(sconn), UCase$("PWD="))
                If n > 0 Then
                    Dim p As Integer
                    p = InStr(n, sconn, ";")
                    If p > 0 Then
                        Pwd = Mid$(sconn, n + Len("PWD="), p - n - Len("PWD="))
                    Else
                        Pwd = Mid$(sconn, n + Len("PWD="))
                    End If
                End If

                'OBter o nome da base de dados
                n = InStr(1, UCase$(sconn), UCase$("DATABASE="))
                If n > 0 Then
                    Dim p As Integer
                    p = InStr(n, sconn, ";")
                    If p > 0 Then
                        BaseDados = Mid$(sconn, n + Len("DATABASE="), p - n - Len("DATABASE="))
                    Else
                        BaseDados = Mid$(sconn, n + Len("DATABASE="))
                    End If
                End If

                LerDadosLigacao = True


            Catch ex As Exception
                LerDadosLigacao = False
            End Try
        End Function

        Public Function GetKeyConnection(ByVal Key As String, ByVal sConnStr As String, _
                                         ByRef KeyValue As String) As Boolean

            ' -----------------------------------------------------------------------
            ' Procura e carrega o valor pretendindo dentro da string de conexão
            ' -----------------------------------------------------------------------

            Dim iPosI As Integer
            Dim iPosF As Integer
            Dim K As Integer

            K = Key.Length + 1
            KeyValue = ""

            Key = Key & "="

            Try


                iPosI = InStr(1, sConnStr.ToUpper, Key.ToUpper)
                If iPosI > 0 Then
                    iPosF = InStr(iPosI, sConnStr, ";")
                    If iPosF > 0 Then
                        KeyValue = Mid$(sConnStr, iPosI + K, iPosF - iPosI - K)
                    Else
                        KeyValue = Mid$(sConnStr, iPosI + K)
                    End If

                    GetKeyConnection = True
                Else
                    GetKeyConnection = False
                End If

            Catch ex As Exception
                GetKeyConnection = False
            End Try

        End Function


        Public Function TestaLigacao(ByVal sconn As String) As Boolean

            'esta função é utilizada para testar a ligação
            'a um sistema de informação
            Dim Sqlconnt As New System.Data.SqlClient.SqlConnection(sconn)

            Try
                Sqlconnt.Open()
                'se abriu está tudo OK
                Sqlconnt.Close()
                TestaLigacao = True
            Catch ex As Exception
                TestaLigacao = False

            End Try
        End Function

        Public Function nCasasDecimais(ByRef sFormato As String) As Integer
            Dim i As Integer
            Dim nC As Integer

            nC = 0
            i = InStr(1, sFormato, ".")
            If i <> 0 Then
                nC = Len(sFormato) - i
            End If

            nCasasDecimais = nC
        End Function

        Public Function CampoExistetabela(ByVal Campo As String, _
                                   ByVal Tabela As String, ByVal oConn As SqlClient.SqlConnection) As Boolean

            Dim oCmd As New SqlClient.SqlCommand

            CampoExistetabela = True

            Try
                With oCmd
                    .CommandType = CommandType.Text
                    .CommandText = "SELECT TOP 1 " & Tabela & "." & Campo & " FROM " & Tabela
                    .Connection = oConn
                    .ExecuteScalar()
                End With

            Catch ex As SqlClient.SqlException
                CampoExistetabela = False
            End Try

        End Function

    End Module
End Namespace
