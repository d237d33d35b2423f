' Saves each DataGridView's column widths and display order to an XML file in the application
' folder, and restores them later. SaveColInfo copies every column's Width and DisplayIndex into
' the ColWidths arrays and serializes them. SetColInfo deserializes the same file and applies the
' arrays back by column index. Both methods build the file name from Get_AppPath2, the assembly
' name, the parent control's name and the grid's name. Each grid on each form therefore gets its
' own file, and the two methods must keep that naming identical.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Public Module basDataGridView

    ''' <summary>
    ''' XmlSerializer reads and writes this class through its public fields; element i of each array
    ''' belongs to column i of the grid.
    ''' </summary>
    Public Class ColWidths
        Public Widths() As Integer
        Public DisplayIndex() As Integer
    End Class

    '==============================================================================
    'メソット      :  SetColInfo(ByVal objDgv As DataGridView)
    '
    '機能          :  データグリットの列幅をファイルから読み込む
    '
    '変数（In)     :  ByVal objDgv As DataGridView
    '                      objDgv.Parent.Name:フォームＩＤ
    '                      objDgv.Name:データグリットID
    '              
    '変数（Out)    :  Integer
    '                      0:正常復帰
    '                      0以外:エラー
    '備考          :  なし
    '==============================================================================
    Public Function SetColInfo(ByVal objDgv As DataGridView) As Integer
        Dim WidthStream As StreamReader = Nothing
        Dim WidthDeserializer As XmlSerializer
        Dim ColWidths As ColWidths
        Dim strFile As String
        Dim i As Integer

        SetColInfo = 0
        Try

            ' The grid must already have a parent, because objDgv.Parent.Name is read here; a null
            ' Parent throws inside the Try and the function returns -1.
            strFile = Get_AppPath2() & "\" & My.Application.Info.AssemblyName & "_" & objDgv.Parent.Name & "_" & objDgv.Name & ".xml"
            If System.IO.File.Exists(strFile) = False Then
                ' A missing file is not an error: the function returns 0 and the grid keeps its
                ' designed layout.
                Exit Function
            End If

            WidthStream = New StreamReader(strFile, System.Text.Encoding.Default)
            WidthDeserializer = New XmlSerializer(GetType(ColWidths))
            ColWidths = CType(WidthDeserializer.Deserialize(WidthStream), ColWidths)
            ' The loop runs over the grid's current columns, not the saved arrays. If the file
            ' holds fewer entries than there are columns, the index exception returns -1, and the
            ' columns before it keep the values already applied.
            For i = 0 To objDgv.Columns.Count - 1
                objDgv.Columns.Item(i).Width = ColWidths.Widths(i)
                objDgv.Columns.Item(i).DisplayIndex = ColWidths.DisplayIndex(i)
            Next

        Catch exp As Exception
            SetColInfo = -1
        Finally
            If WidthStream IsNot Nothing Then WidthStream.Close()
        End Try

    End Function

    '==============================================================================
    'メソット      : SaveColInfo(ByVal objDgv As DataGridView) As Integer
    '                  
    '機能          :  データグリットの列幅をファイルに書き込む
    '
    '変数（In)     :  ByVal objDgv As DataGridView
    '
    '変数（Out)    :  Integer
    '                      0:正常復帰
    '                      0以外:エラー
    '備考          :  なし
    '==============================================================================
    Public Function SaveColInfo(ByVal objDgv As DataGridView) As Integer
        Dim WidthStream As FileStream
        Dim WidthSerializer As XmlSerializer
        Dim ColWidths As ColWidths

        Dim strFile As String
        Dim i As Integer

        SaveColInfo = 0

        Try
            strFile = Get_AppPath2() & "\" & My.Application.Info.AssemblyName & "_" & objDgv.Parent.Name & "_" & objDgv.Name & ".xml"

            ColWidths = New ColWidths
            ' The arrays are sized to the column count, so a grid with 3 columns stores indices 0
            ' to 2 in each array.
            ColWidths.Widths = New Integer(objDgv.Columns.Count - 1) {}
            ColWidths.DisplayIndex = New Integer(objDgv.Columns.Count - 1) {}
            For i = 0 To objDgv.Columns.Count - 1
                ColWidths.Widths(i) = objDgv.Columns.Item(i).Width
                ColWidths.DisplayIndex(i) = objDgv.Columns.Item(i).DisplayIndex
            Next

            WidthSerializer = New XmlSerializer(GetType(ColWidths))
            ' FileMode.Create overwrites any layout saved earlier for this grid.
            WidthStream = New FileStream(strFile, FileMode.Create)
            WidthSerializer.Serialize(WidthStream, ColWidths)
            WidthStream.Close()

        Catch exp As Exception
            SaveColInfo = -1
        End Try

    End Function

End Module
