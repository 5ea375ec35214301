Imports System.Data.SqlClient

''' <summary>
''' Holds the parts of a SqlClient connection string and converts between those parts and the
''' string. Setting a part does not rebuild ConnString; SetConnString must be called after the parts
''' are set.
''' </summary>
Public Class clsConnString
    Private _ServerName As String
    Private _Database As String
    Private _IsTrusted As Boolean
    Private _User As String
    Private _Pass As String

    Private _ConnString As String

    Public Property ServerName() As String
        Get
            Return _ServerName
        End Get
        Set(ByVal value As String)
            _ServerName = value
        End Set
    End Property

    Public Property Database() As String
        Get
            Return _Database
        End Get
        Set(ByVal value As String)
            _Database = value
        End Set
    End Property

    Public Property IsTrusted() As Boolean
        Get
            Return _IsTrusted
        End Get
        Set(ByVal value As Boolean)
            _IsTrusted = value
        End Set
    End Property

    Public Property User() As String
        Get
            Return _User
        End Get
        Set(ByVal value As String)
            _User = value
        End Set
    End Property

    Public Property Pass() As String
        Get
            Return _Pass
        End Get
        Set(ByVal value As String)
            _Pass = value
        End Set
    End Property

    Public Property ConnString() As String
        Get
            Return _ConnString
        End Get
        Set(ByVal value As String)
            _ConnString = value
        End Set
    End Property

    ''' <summary>
    ''' Trusted logins leave User and Pass out. For example, server srv, database db and trusted
    ''' give "Server=srv;database=db;Trusted_Connection=yes;".
    ''' </summary>
    Public Sub SetConnString()
        If IsTrusted Then
            Dim sConnString As String = "Server=" & _ServerName & ";database=" & _Database & ";Trusted_Connection=yes;"
            ConnString = sConnString
        Else
            Dim sConnString As String = "Server=" & _ServerName & ";uid=" & _User & ";password=" & _Pass & ";database=" & _Database & ";"
            ConnString = sConnString
        End If
    End Sub

    ''' <summary>
    ''' Parses ConnString back into its parts by finding the fixed keys "Server=", "Database=",
    ''' "Uid=" and "Pwd=". Each value is the text after its key up to the next ";", so every value
    ''' must end with ";".
    ''' </summary>
    Public Sub SetFromConnString()
        Dim iPos As Integer
        Dim sRetorno As String

        iPos = InStr(_ConnString, "Server=")
        ' For "Server=srv;x", InStr gives 1, Mid from 8 gives "srv;x", and Left up to the ";"
        ' leaves "srv".
        sRetorno = Mid(_ConnString, iPos + 7)
        sRetorno = Left(sRetorno, InStr(sRetorno, ";") - 1)
        ServerName = sRetorno

        iPos = InStr(_ConnString, "Database=")
        sRetorno = Mid(_ConnString, iPos + 9)
        sRetorno = Left(sRetorno, InStr(sRetorno, ";") - 1)
        Database = sRetorno

        ' A nonzero position from InStr converts to True.
        If InStr(_ConnString, "Trusted_Connection=yes") Then
            IsTrusted = True
            User = ""
            Pass = ""
        Else
            IsTrusted = False

            iPos = InStr(_ConnString, "Uid=")
            sRetorno = Mid(_ConnString, iPos + 4)
            sRetorno = Left(sRetorno, InStr(sRetorno, ";") - 1)
            User = sRetorno

            iPos = InStr(_ConnString, "Pwd=")
            sRetorno = Mid(_ConnString, iPos + 4)
            sRetorno = Left(sRetorno, InStr(sRetorno, ";") - 1)
            Pass = sRetorno
        End If
    End Sub

End Class
