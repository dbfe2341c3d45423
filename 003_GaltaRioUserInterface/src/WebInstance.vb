Option Strict On
Option Explicit On

Imports GaltaRio.Lib.DI_LibBAL

' **********************************************
' Class Name : WebInstance
' Purpose    : Web Specific Instance of the DE_Instance class
' Date       : 17/04/2009
' **********************************************
''' <summary>
''' Holds an operation name and its arguments for a web call.
''' </summary>
Public Class WebInstance
#Region "Data Members"
    ''' <summary>Method Name</summary>
    Private m_MethodName As String
    ''' <summary>Parameters to Method</summary>
    Private m_Params As Object()
#End Region

#Region "Constructor"
    ''' <summary>Constructor with MethodName and Parameters supplied</summary>
    Public Sub New(ByVal p_MethodName As String, ByVal p_Params As Object())
        m_MethodName = p_MethodName
        m_Params = p_Params
    End Sub
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Append DesktopWeb specific Attributes
    ''' Attributes prepended to the Parameters
    ''' </summary>
    ''' <returns>Parameters prepended with the current user selection attributes</returns>
    Private Function AppendAttribs(ByVal p_MethodAttribs() As Object) As Object()
        ' Appending the attributes 
        Dim l_ParamsWithDI5Attribs(23 + p_MethodAttribs.Length) As Object
        ' The array's upper bound is 23 plus the argument count, so it holds 24 + n items.
        ' Slots 0 to 23 carry the selection values, and a value's slot is its only label, so
        ' their order must not change. Passing Nothing for p_MethodAttribs fails on .Length.
        l_ParamsWithDI5Attribs(0) = goUserSelection.Areas
        l_ParamsWithDI5Attribs(1) = goUserSelection.DataGroupID
        l_ParamsWithDI5Attribs(2) = goUserSelection.DataPrefix
        l_ParamsWithDI5Attribs(3) = goUserSelection.DbName
        l_ParamsWithDI5Attribs(4) = goUserSelection.DBSource
        l_ParamsWithDI5Attribs(5) = goUserSelection.DefaultLanguage
        l_ParamsWithDI5Attribs(6) = goUserSelection.Filters
        l_ParamsWithDI5Attribs(7) = goUserSelection.FilterType
        l_ParamsWithDI5Attribs(8) = goUserSelection.Indicators
        l_ParamsWithDI5Attribs(9) = goUserSelection.NormalDeleted
        l_ParamsWithDI5Attribs(10) = goUserSelection.PageAfter
        l_ParamsWithDI5Attribs(11) = goUserSelection.PageNumber
        l_ParamsWithDI5Attribs(12) = goUserSelection.PageSize
        l_ParamsWithDI5Attribs(13) = goUserSelection.Password
        l_ParamsWithDI5Attribs(14) = goUserSelection.SelectedDbName
        l_ParamsWithDI5Attribs(15) = goUserSelection.ServerType
        l_ParamsWithDI5Attribs(16) = goUserSelection.ShowIUS
        l_ParamsWithDI5Attribs(17) = goUserSelection.Sort
        l_ParamsWithDI5Attribs(18) = goUserSelection.SourceDeleted
        l_ParamsWithDI5Attribs(19) = goUserSelection.StoragePath
        l_ParamsWithDI5Attribs(20) = goUserSelection.SubgroupDeleted
        l_ParamsWithDI5Attribs(21) = goUserSelection.Time
        l_ParamsWithDI5Attribs(22) = goUserSelection.UnitDeleted
        l_ParamsWithDI5Attribs(23) = goUserSelection.UserName
        Dim iLoopCount As Integer
        ' The operation's own arguments follow at slot 24 and keep their order. For example, 3
        ' arguments fill slots 24 to 26 of a 27-item array. With an empty array the loop does
        ' not run and only the 24 selection values are returned.
        For iLoopCount = 24 To p_MethodAttribs.Length + 23 Step 1
            l_ParamsWithDI5Attribs(iLoopCount) = p_MethodAttribs(iLoopCount - 24)
        Next iLoopCount
        Return l_ParamsWithDI5Attribs
    End Function

#End Region

End Class
