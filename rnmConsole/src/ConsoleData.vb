''' <summary>The console's shared state: the period shown, the records read and the users and machines chosen.</summary>
Module ConsoleData

    ''' <summary>
    ''' One AccessInfo row as AccessInfoSet fills it from reader columns 0 to 19. TargetSection
    ''' comes from SelectSection, not from the database.
    ''' </summary>
    Public Structure AccessInfo_STR
        Dim Kind As String
        Dim CreateDate As Date
        Dim UpdateDate As Date
        Dim DeleteDate As Date
        Dim DriveName As String
        Dim VolLabel As String
        Dim FileSystem As String
        Dim SerialNo As String
        Dim FileName As String
        Dim FileSize As Integer
        Dim UserName As String
        Dim MachineName As String
        Dim IR As Integer
        Dim DR As Date
        Dim BR As Boolean
        Dim SR1 As String
        Dim SR2 As String
        Dim Rno As Integer
        Dim OparationDate As Date
        Dim NewFileName As String
        Dim TargetSection As String     '表示時の部署名
    End Structure

    Public Structure UserInfo_STR
        Dim UserName As String
        Dim SectionCode As Integer
    End Structure

    Public Structure MachineInfo_STR
        Dim MachineName As String
        Dim SectionCode As Integer
    End Structure

    Public Structure SectionInfo_STR
        Dim SectionID As Integer
        Dim SectionName As String
    End Structure

    ' 表示期間（DispIndex は CB1 の選択）
    Public DispDataS As Integer
    Public DispIndex As Integer
    ''' <summary>
    ''' DispToY and DispToM are the last month shown. DateSQL turns them into an exclusive bound on
    ''' the first day of the next month.
    ''' </summary>
    Public DispToY As Integer
    Public DispToM As Integer
    Public DispFromY As Integer
    Public DispFromM As Integer
    Public CalcY As Integer
    Public CalcM As Integer

    ' タブごとに表示した期間（1～5）
    Public DispIndexFp(5) As Integer
    ''' <summary>
    ''' These arrays are indexed by tab index + 1 (slots 1 to 5), and slot 0 is unused. A year of 0
    ''' marks a tab never shown, so Tab_Click restores nothing.
    ''' </summary>
    Public DispToYFp(5) As Integer
    Public DispToMFp(5) As Integer
    Public DispFromYFp(5) As Integer
    Public DispFromMFp(5) As Integer

    ''' <summary>
    ''' Slot 0 is unused. Rows sit in slots 1 to AccessInfoTblCount, and the count carries over
    ''' between DataEdit calls within one read.
    ''' </summary>
    Public AccessInfoTbl() As AccessInfo_STR
    Public AccessInfoTblCount As Integer
    ''' <summary>
    ''' Copied into each row's TargetSection as the row is read.
    ''' </summary>
    Public SelectSection As String
    ''' <summary>
    ''' StopSw is True when the user agreed to exceed WarningCount. StopFlag is set when DataEdit
    ''' capped the read.
    ''' </summary>
    Public StopSw As Boolean
    Public StopFlag As Boolean
    ''' <summary>
    ''' When set, TBLSort orders by machine name (IMSort) or user name (IUSort) before the operation
    ''' time.
    ''' </summary>
    Public IMSort As Boolean
    Public IUSort As Boolean

    Public WarningCount As Integer      '警告表示数
    Public ClientInstall As String      'クライアントへのインストール時 "Y"

    ' 1:ユーザ（マシン）指定 2:部署指定 3:全部署
    Public UserAssignKind As Integer
    ''' <summary>
    ''' 0, the initial value, means nothing has been chosen yet, and the user and machine tabs then
    ''' refuse to read.
    ''' </summary>
    Public MachineAssignKind As Integer
    ''' <summary>
    ''' These tables are filled by frmAssign from slot 1. Each count is the number of slots used.
    ''' </summary>
    Public UserInfoTbl() As UserInfo_STR
    Public UserInfoCnt As Integer
    Public MachineInfoTbl() As MachineInfo_STR
    Public MachineInfoCnt As Integer
    Public SectionInfoTbl() As SectionInfo_STR
    Public SectionInfoCnt As Integer
    Public MSectionInfotbl() As SectionInfo_STR
    Public MSectionInfoCnt As Integer
    Public SQLUser As String
    Public SQLMachine As String

    ' 各タブの表示件数
    Public IchiranDisp As Integer
    ''' <summary>
    ''' DataEdit writes the table total into the matching variable after each read.
    ''' </summary>
    Public UserIchiranDisp As Integer
    Public MachineIchiranDisp As Integer
    Public Fdisp As Integer
    Public OtherDisp As Integer
End Module
