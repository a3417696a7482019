' Stand-in for the language helpers of WMPCL, the maker's shared library, which cannot be had here.
' Texts are looked up in Languages\<CurrentLanguage>.lang beside the program (lines of key=value,
' "\n" for a line break); a text whose key is not there is left as it is.
Imports System.IO

Namespace WMPCL

    Public Class MultiLanguage
        Public Enum LanguageType
            EN
            en_US
            zh_Hant
            繁體中文
        End Enum

        ''' <summary>
        ''' Default texts, which are also the keys they are looked up by.
        ''' </summary>
        Public Class DefLang
            Public Const LNC_AllowDescription As String = "Only the applications in this list, and this program itself, may be started from Explorer."
            Public Const LNC_ExecutableFile As String = "Executable File"
            Public Const LNC_Shortcut As String = "Shortcut"
            Public Const LNC_AllFiles As String = "All Files"
            Public Const LNC_OFDTitle As String = "Choose Application"
            Public Const LNC_ConfirmDelete As String = "Are you sure you want to delete the checked items?"
            Public Const LNC_Added As String = "Added successfully."
            Public Const LNC_RunAllowProgram As String = "Run Allowed Application"
            Public Const Comm_Category As String = "Cat."
            Public Const Comm_ButtonAdd As String = "+ &Add"
            Public Const Comm_ButtonRemove As String = "&Delete"
            Public Const Comm_ButtonSlectAll As String = "&Select All"
        End Class

        ''' <summary>
        ''' Traditional Chinese for a Traditional Chinese culture, English otherwise.
        ''' </summary>
        Public Shared Property CurrentLanguage As String =
            If(Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("zh-TW") OrElse
               Globalization.CultureInfo.CurrentUICulture.Name.StartsWith("zh-Hant"), LanguageType.zh_Hant, LanguageType.en_US).ToString()

        Private Shared texts As Dictionary(Of String, String)
        Private Shared textsLanguage As String

        Public Shared Sub StringUpdateLangText(ByRef text As String, key As Object)
            If textsLanguage <> CurrentLanguage Then LoadTexts()
            Dim found As String = Nothing
            If texts.TryGetValue(key.ToString(), found) Then text = found
        End Sub

        ''' <summary>
        ''' The same for the Text of a control or column.
        ''' </summary>
        Public Shared Sub ComponentUpdateLangText(component As Object, key As Object)
            Dim text As String = component.Text
            StringUpdateLangText(text, key)
            component.Text = text
        End Sub

        Private Shared Sub LoadTexts()
            texts = New Dictionary(Of String, String)
            textsLanguage = CurrentLanguage
            Dim file As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Languages", CurrentLanguage & ".lang")
            If Not IO.File.Exists(file) Then Return
            For Each line As String In IO.File.ReadAllLines(file)
                Dim split As Integer = line.IndexOf("="c)
                If split > 0 Then texts(line.Substring(0, split)) = line.Substring(split + 1).Replace("\n", vbCrLf)
            Next
        End Sub
    End Class

    Public Enum LNKey
        ColumnHeader_FileName
        ColumnHeader_SHA256
        Btn_Add
        BtnAddHash
        Btn_Remove
        SelectAll
        LabelDesc_Hash
        ExecutableFile
        Shortcut
        AllFiles
        OFDTitle_ChooseApplication
        MsgCantAddSelf
        MsgAddSuccess
        Msg_ConfirmDelete
        MsgInvalidHash
        EnterHash
    End Enum

    Public Class LangStrPadding
        Public Const Title_Exe_Files As String = "Executable files"
        Public Const SC_Not_block_yourself As String = "This program cannot block itself."
    End Class

    Public Class ConstantsLangStrPadding
        Public Const FP_All_files As String = "All files"
        ''' <summary>
        ''' The shell: always allowed, never blocked.
        ''' </summary>
        Public Const Instance_only_status As String = "explorer.exe"
    End Class

End Namespace
