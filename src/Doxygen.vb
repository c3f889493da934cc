' Inserts Doxygen comment blocks above a class or function prototype selected in the Visual Studio
' editor, and generates documentation by writing a Doxyfile and running doxygen.exe over the
' sources of the whole solution or of one selected project. setApplicationObject must be called
' first, because every method except Check and ShallUseFile reads applicationObject. For
' generation, run and runOnProject show the shared dialog and, only on OK, hand over to runDoxygen
' or runDoxygenOnProject, which read the dialog's controls. Comment insertion is built from
' template text files that loadstring and LoadAndInsertFile find in the same three folders.
' Generation keeps a persistent Doxyfile.cfg with fixed defaults and rebuilds Doxyfile on every
' run from dialog settings, the file list and the appended cfg text.
Imports EnvDTE
Imports EnvDTE80
Imports System.Windows.Forms
Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Holds the editor automation object, one dialog instance and the current output folder; the
''' dialog is created once, so its settings carry over from one run to the next.
''' </summary>
Public Class Doxygen
  ''' <summary>
  ''' Stays Nothing until setApplicationObject is called; the editor, solution, registry and undo
  ''' calls below all go through it.
  ''' </summary>
  Private applicationObject As EnvDTE80.DTE2
  Private dd As New DoxyDialog()
  ''' <summary>
  ''' Folder ending in a backslash, set at the start of each generation run; Doxyfile.cfg and
  ''' Doxyfile are written there, and doxygen is started there.
  ''' </summary>
  Private docPath As String

  Public Sub New()

  End Sub

  ''' <summary>
  ''' The DTE passed in is cast to DTE2; this must happen before any other member that uses
  ''' applicationObject.
  ''' </summary>
  Public Sub setApplicationObject(ByVal appobj As EnvDTE.DTE)
    applicationObject = CType(appobj, DTE2)
  End Sub

  ''' <summary>
  ''' Nothing is written or run unless the dialog closes with OK; Cancel leaves the files untouched.
  ''' </summary>
  Public Sub run()
    If (dd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
      runDoxygen()
    End If
  End Sub

  Public Sub runOnProject()
    If (dd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
      runDoxygenOnProject()
    End If
  End Sub

  ''' <summary>
  ''' Moves the caret to column one after the line break and inserts the given indent there, so each
  ''' inserted template line starts with the prototype's own indentation.
  ''' </summary>
  Public Sub NewLine(ByVal sel As TextSelection, ByVal indent As String)
    sel.NewLine(1)
    sel.StartOfLine(vsStartOfLineOptions.vsStartOfLineOptionsFirstColumn, False)
    sel.Insert(indent)
  End Sub

  Public Sub insertComments()

    Dim sel As EnvDTE.TextSelection
    Dim txt As String
    Dim indent As String

    ' With no selection, the caret's whole line becomes the selection, so the user can simply
    ' place the caret on a prototype.
    sel = CType(applicationObject.ActiveDocument.Selection, EnvDTE.TextSelection)
    If (sel.IsEmpty) Then sel.SelectLine()

    txt = sel.Text
    ' Indent is the leading whitespace of the selection: for "    int f(int a)", Length 16 minus
    ' TrimStart length 12 gives Substring(0, 4), four spaces.
    indent = txt.Substring(0, txt.Length - txt.TrimStart.Length)
    txt = sel.Text.Trim

    ' The check is case-insensitive and runs before the "(" test, so any text containing "class",
    ' for example "MyClass::run()", takes the class branch.
    If (txt.ToLower.IndexOf("class") >= 0) Then
      ' a class prototype was selected
      applicationObject.UndoContext.Open("Mibera.Tools.DoxyComment", False)

      Try
        ' Collapsing the selection and moving to the end of the line above makes the template
        ' lines, each of which starts with NewLine, land between that line and the prototype.
        sel.LineUp(False, 1)
        sel.EndOfLine(False)
        LoadAndInsertFile(sel, indent, "classheader.txt")
      Finally
        applicationObject.UndoContext.Close()
      End Try

    ElseIf (txt.IndexOf("(") >= 0) Then
      ' a function prototype was selected
      Try
        Dim lastlength As Integer
        ' Prototypes spread over several lines are handled by extending the selection one line at
        ' a time until a ")" is part of it.
        While (txt.IndexOf(")") < 0)
          lastlength = sel.Text.Length
          sel.LineDown(True, 1)
          txt = sel.Text.Trim()
          ' When extending no longer leaves the active end after the anchor, or adds nothing at
          ' the end of the document, no closing parenthesis was found and the search stops with a
          ' message.
          If Not sel.IsActiveEndGreater Or sel.Text.Length = lastlength Then
            MsgBox("no class, method or function prototype found!")
            Exit Sub
          End If
        End While
        ' Keeps text up to and including the first ")" after the first "("; for "int f(int a, char
        ' b) const;" this gives "int f(int a, char b)".
        txt = txt.Substring(0, txt.IndexOf(")", txt.IndexOf("(") + 1) + 1)

        applicationObject.UndoContext.Open("Mibera.Tools.DoxyComment", False)

        Try
          ' Drops the closing parenthesis, so the example becomes "int f(int a, char b".
          txt = txt.Substring(0, txt.LastIndexOf(")"))
          Debug.WriteLine(txt)
          'insert syntax sample
          sel.LineUp(False, 1)
          sel.EndOfLine(False)
          LoadAndInsertFile(sel, indent, "functionheadertop.txt")

          ' add parameters
          Dim params As String = txt.Substring(txt.IndexOf("("))
          ' Characters stripped from both ends of the list and of each parameter; the last of them
          ' inside a parameter also marks where its name begins.
          Dim trimbraceschars As Char() = {vbCr, vbLf, vbTab, "(", ")", ";", " "c, ","c}

          ' A parameter's text ends at the next comma or at the "=" of a default value.
          Dim trimassignmentschars As Char() = {","c, "="}
          Dim singlepara As String
          ' Trimming removes the "(" and surrounding whitespace, turning the example into "int a,
          ' char b".
          params = params.Trim(trimbraceschars)
          ' Each pass handles the parameter before the first comma; the last parameter, which has
          ' no comma after it, is handled after the loop.
          While (params.IndexOf(",") >= 0)
            NewLine(sel, indent)
            ' Since the loop runs only while a comma remains, this condition always holds here,
            ' and singlepara is the text before the first comma or "=".
            If (params.IndexOfAny(trimassignmentschars) >= 0) Then
              singlepara = params.Substring(0, params.IndexOfAny(trimassignmentschars))
            End If
            singlepara = singlepara.Trim(trimassignmentschars).Trim(trimbraceschars)
            ' The name is taken after the last separator: "int a" has a space at index 3,
            ' Substring(3) is " a", and the trim below leaves "a"; with a default, "int x = 5" is
            ' cut to "int x " and ends as "x".
            If (singlepara.LastIndexOfAny(trimbraceschars) >= 0) Then
              singlepara = singlepara.Substring(singlepara.LastIndexOfAny(trimbraceschars))
            End If
            singlepara = singlepara.Trim(trimbraceschars)
            ' Each parameter line is the first line of functionparams.txt followed by "param", the
            ' name and a space; if the template is missing, loadstring yields an empty prefix.
            sel.Insert(loadstring("functionparams.txt") + "param " + singlepara + " ")
            ' The substring keeps the comma, and the trim removes it: ", char b" becomes "char b".
            params = params.Substring(params.IndexOf(","))
            params = params.Trim(trimbraceschars)
          End While
          ' The remaining text is the last or only parameter; an empty list such as "()" trims to
          ' "" and adds no line.
          If (params.Length > 0) Then
            NewLine(sel, indent)
            If (params.IndexOfAny(trimassignmentschars) >= 0) Then
              singlepara = params.Substring(0, params.IndexOfAny(trimassignmentschars))
            Else
              ' With no default value, the whole remaining text is the parameter, "char b" in the
              ' example, which ends as "b".
              singlepara = params
            End If
            singlepara = singlepara.Trim(trimassignmentschars).Trim(trimbraceschars)
            If (singlepara.LastIndexOfAny(trimbraceschars) >= 0) Then
              singlepara = singlepara.Substring(singlepara.LastIndexOfAny(trimbraceschars))
            End If
            singlepara = singlepara.Trim(trimbraceschars)
            sel.Insert(loadstring("functionparams.txt") + "param " + singlepara + " ")
          End If

          ' add return value
          txt = txt.Substring(0, txt.IndexOf("("))
          ' Any text before "(" that lacks "void" gets a return line, so "int f" gets one and
          ' "void f" does not.
          If (txt.ToLower.IndexOf("void") < 0) Then
            NewLine(sel, indent)
            sel.Insert(loadstring("functionparams.txt") + "return ")
          End If
          ' The bottom template closes the block after the parameter and return lines.
          LoadAndInsertFile(sel, indent, "functionheaderbottom.txt")
        Finally
          applicationObject.UndoContext.Close()
        End Try
      Catch
      End Try
    Else
      ' Reached when the selection contains neither "class" nor "(", so nothing is inserted and no
      ' undo context is opened.
      MsgBox("no class, method or function prototype found!")
      Exit Sub
    End If

  End Sub

  ''' <summary>
  ''' The folders are searched in this order: the active document's folder, the solution folder
  ''' (once saved), and the add-in's SatelliteDLLPath folder from the registry. Only the first
  ''' line of the file is returned, and an empty string is returned if the file is found nowhere.
  ''' </summary>
  Public Function loadstring(ByVal filename As String) As String
    ' Search order and result are as described above; only the path of the first existing file is
    ' kept in filn.
    dim sr as StreamReader
    dim filn as string
    Dim ln as String = ""
    if (File.Exists(applicationObject.ActiveDocument.Path+"\"+filename)) then
       filn = applicationObject.ActiveDocument.Path + "\" + filename
    elseif (applicationObject.Solution.FullName <> "" AndAlso File.Exists(Path.GetDirectoryName(applicationObject.Solution.FullName)+"\"+filename)) then
       filn = Path.GetDirectoryName(applicationObject.Solution.FullName)+"\"+filename
    elseif (File.Exists(Registry.LocalMachine.OpenSubKey(applicationObject.RegistryRoot + "\AddIns\Mibera.Tools",false).GetValue("SatelliteDLLPath", " ") + "\" + filename)) then
        filn = Registry.LocalMachine.OpenSubKey(applicationObject.RegistryRoot + "\AddIns\Mibera.Tools",false).GetValue("SatelliteDLLPath", " ") + "\" + filename
    else
       Return ln
    end if
    sr = File.OpenText(filn)
    ' ReadLine returns Nothing for an empty file, so the caller can get Nothing rather than a
    ' string.
    ln = sr.ReadLine()
    sr.Close()
    Return ln

  End Function

  ''' <summary>
  ''' Finds the template in the same folders and order as loadstring, then inserts every line of it
  ''' rather than only the first.
  ''' </summary>
  Public Sub LoadAndInsertFile(ByVal sel As EnvDTE.TextSelection, ByVal indent As String, ByVal filename As String)
    dim sr as StreamReader
    dim filn as string
    if (File.Exists(applicationObject.ActiveDocument.Path+"\"+filename)) then
       filn = applicationObject.ActiveDocument.Path + "\" + filename
    elseif (applicationObject.Solution.FullName <> "" AndAlso File.Exists(Path.GetDirectoryName(applicationObject.Solution.FullName)+"\"+filename)) then
       filn = Path.GetDirectoryName(applicationObject.Solution.FullName)+"\"+filename
    elseif (File.Exists(Registry.LocalMachine.OpenSubKey(applicationObject.RegistryRoot + "\AddIns\Mibera.Tools",false).GetValue("SatelliteDLLPath", " ") + "\" + filename)) then
        filn = Registry.LocalMachine.OpenSubKey(applicationObject.RegistryRoot + "\AddIns\Mibera.Tools",false).GetValue("SatelliteDLLPath", " ") + "\" + filename
    else
       ' A missing template is reported and nothing is inserted, so the caller's undo context
       ' closes with no change.
       MsgBox("the file " + filename + " couldn't be found! Please reinstall the MiberaTools!")
       Exit Sub
    end if
    sr = File.OpenText(filn)
    ' Disposing closes the file also when a tag's value can't be had.
    Using sr
    Dim ln As String = sr.ReadLine()

      While ln IsNot Nothing
         ' Template lines starting with "#" are skipped as notes, so they never reach the
         ' document.
         If (Not ln.StartsWith("#")) Then
          NewLine(sel, indent)
          sel.Insert(ln)
          ' A line containing an ingroup, date or author tag, in either backslash or at-sign form,
          ' gets the matching value appended right after its text: the containing project's name,
          ' the current date from DateString, or the Windows user name.
          if (ln.IndexOf("\ingroup") >= 0 Or ln.IndexOf("@ingroup") >= 0) then
            sel.Insert(applicationObject.ActiveDocument.ProjectItem.ContainingProject.Name)
          end if
          if (ln.IndexOf("\date") >= 0 Or ln.IndexOf("@date") >= 0) then
            sel.Insert(DateString)
          end if
          if (ln.IndexOf("\author") >= 0 Or ln.IndexOf("@author") >= 0) then
            sel.Insert(System.Environment.UserName)
          end if
         End If
         ln = sr.ReadLine
      End While
    End Using
  End Sub

  ''' <summary>
  ''' Writes the config files into the solution folder, runs doxygen there over the sources of every
  ''' project, then opens the chosen outputs.
  ''' </summary>
  Public Sub runDoxygen()
    ' Tools and footer are taken from the add-in folder in the registry; "." is the default when
    ' the value is missing.
    Dim addinPath As String = Registry.LocalMachine.OpenSubKey(applicationObject.RegistryRoot + "\AddIns\Mibera.Tools",false).GetValue("SatelliteDLLPath", ".")
    Dim sr As StreamReader
    Dim dw As StreamWriter

    ' With no saved solution there is no folder to document.
    If applicationObject.Solution.FullName = "" Then Exit Sub
    docPath = Path.GetDirectoryName(applicationObject.Solution.FullName) + "\"

    ' The default config is written only when Doxyfile.cfg is absent, so edits made to it by hand
    ' are kept between runs.
    If Not File.Exists(docPath & "Doxyfile.cfg") Then 'Doxyfile.cfg does not exist, create it
      dw = File.CreateText(docPath & "Doxyfile.cfg")
      dw.WriteLine("PROJECT_NUMBER = 1")
      dw.WriteLine("OUTPUT_DIRECTORY = Doc")
      dw.WriteLine("EXTRACT_ALL = NO")
      dw.WriteLine("EXTRACT_STATIC = YES")
      dw.WriteLine("EXTRACT_LOCAL_CLASSES = YES")
      dw.WriteLine("BRIEF_MEMBER_DESC = YES")
      dw.WriteLine("REPEAT_BRIEF = YES")
      dw.WriteLine("ALWAYS_DETAILED_SEC = YES")
      dw.WriteLine("STRIP_FROM_PATH = ")
      dw.WriteLine("STRIP_CODE_COMMENTS = YES")
      dw.WriteLine("CASE_SENSE_NAMES = YES")
      dw.WriteLine("SHORT_NAMES = NO")
      dw.WriteLine("HIDE_SCOPE_NAMES = NO")
      dw.WriteLine("JAVADOC_AUTOBRIEF = NO")
      dw.WriteLine("INHERIT_DOCS = YES")
      dw.WriteLine("INLINE_INFO = YES")
      dw.WriteLine("DISTRIBUTE_GROUP_DOC = NO")
      dw.WriteLine("GENERATE_TESTLIST = NO")
      dw.WriteLine("ALIASES = ")
      dw.WriteLine("ENABLED_SECTIONS = ")
      dw.WriteLine("MAX_INITIALIZER_LINES = 10")
      dw.WriteLine("OPTIMIZE_OUTPUT_FOR_C = NO")
      dw.WriteLine("OPTIMIZE_OUTPUT_JAVA = NO")
      dw.WriteLine("SHOW_USED_FILES = NO")
      dw.WriteLine("QUIET = NO")
      dw.WriteLine("WARNINGS = YES")
      dw.WriteLine("WARN_IF_UNDOCUMENTED = NO")
      ' Doubled quotes in the VB literal write WARN_FORMAT = "$file($line) $text" with real quote
      ' marks.
      dw.WriteLine("WARN_FORMAT = ""$file($line) $text""")
      dw.WriteLine("WARN_LOGFILE = ")
      dw.WriteLine("FILE_PATTERNS = ")
      dw.WriteLine("RECURSIVE = NO")
      dw.WriteLine("EXCLUDE = ")
      dw.WriteLine("EXCLUDE_SYMLINKS = NO")
      dw.WriteLine("EXCLUDE_PATTERNS = ")
      dw.WriteLine("EXAMPLE_PATH = .")
      dw.WriteLine("EXAMPLE_PATTERNS = ")
      dw.WriteLine("EXAMPLE_RECURSIVE = YES")
      dw.WriteLine("INPUT_FILTER = ")
      dw.WriteLine("FILTER_SOURCE_FILES = NO")
      dw.WriteLine("ALPHABETICAL_INDEX = YES")
      dw.WriteLine("COLS_IN_ALPHA_INDEX = 5")
      dw.WriteLine("IGNORE_PREFIX = ")
      dw.WriteLine("HTML_OUTPUT = ")
      dw.WriteLine("HTML_FILE_EXTENSION = ")
      dw.WriteLine("HTML_HEADER = ")
      ' The footer is taken from the add-in folder rather than the solution folder.
      dw.WriteLine("HTML_FOOTER = """ & addinPath & "/footer.html""")
      dw.WriteLine("HTML_STYLESHEET = ")
      dw.WriteLine("HTML_ALIGN_MEMBERS = YES")
      dw.WriteLine("BINARY_TOC = NO")
      dw.WriteLine("TOC_EXPAND = NO")
      dw.WriteLine("DISABLE_INDEX = YES")
      dw.WriteLine("ENUM_VALUES_PER_LINE = 4")
      dw.WriteLine("GENERATE_TREEVIEW = YES")
      dw.WriteLine("TREEVIEW_WIDTH = 250")
      dw.WriteLine("LATEX_OUTPUT = ")
      dw.WriteLine("MAKEINDEX_CMD_NAME = ")
      dw.WriteLine("COMPACT_LATEX = NO")
      dw.WriteLine("PAPER_TYPE = a4wide")
      dw.WriteLine("EXTRA_PACKAGES = ")
      dw.WriteLine("LATEX_HEADER = ")
      dw.WriteLine("PDF_HYPERLINKS = YES")
      dw.WriteLine("USE_PDFLATEX = YES")
      dw.WriteLine("LATEX_BATCHMODE = YES")
      dw.WriteLine("RTF_OUTPUT = ")
      dw.WriteLine("COMPACT_RTF = NO")
      dw.WriteLine("RTF_HYPERLINKS = YES")
      dw.WriteLine("RTF_STYLESHEET_FILE = ")
      dw.WriteLine("RTF_EXTENSIONS_FILE = ")
      dw.WriteLine("GENERATE_MAN = NO")
      dw.WriteLine("MAN_OUTPUT = ")
      dw.WriteLine("MAN_EXTENSION = .3")
      dw.WriteLine("MAN_LINKS = YES")
      dw.WriteLine("GENERATE_AUTOGEN_DEF = NO")
      dw.WriteLine("ENABLE_PREPROCESSING = YES")
      dw.WriteLine("MACRO_EXPANSION = NO")
      dw.WriteLine("EXPAND_ONLY_PREDEF = NO")
      dw.WriteLine("SEARCH_INCLUDES = YES")
      dw.WriteLine("INCLUDE_PATH = ")
      dw.WriteLine("INCLUDE_FILE_PATTERNS = ")
      ' PREDEFINED is one value spread over the lines that follow: each line ends in a backslash
      ' continuation except the last, the IMPLEMENT_OLECREATE2 entry.
      dw.WriteLine("PREDEFINED = ""DECLARE_INTERFACE(name)=class name"" \")
      dw.WriteLine("""STDMETHOD(result,name)=virtual result name"" \")
      dw.WriteLine("""PURE= = 0"" \")
      dw.WriteLine("THIS_= \")
      dw.WriteLine("THIS= \")
      dw.WriteLine("DECLARE_REGISTRY_RESOURCEID=// \")
      dw.WriteLine("DECLARE_PROTECT_FINAL_CONSTRUCT=// \")
      dw.WriteLine("""DECLARE_AGGREGATABLE(Class)= "" \")
      dw.WriteLine("""DECLARE_REGISTRY_RESOURCEID(Id)= "" \")
      dw.WriteLine("DECLARE_MESSAGE_MAP = \")
      dw.WriteLine("BEGIN_MESSAGE_MAP=/* \")
      dw.WriteLine("END_MESSAGE_MAP=*/// \")
      dw.WriteLine("BEGIN_COM_MAP=/* \")
      dw.WriteLine("END_COM_MAP=*/// \")
      dw.WriteLine("BEGIN_PROP_MAP=/* \")
      dw.WriteLine("END_PROP_MAP=*/// \")
      dw.WriteLine("BEGIN_MSG_MAP=/* \")
      dw.WriteLine("END_MSG_MAP=*/// \")
      dw.WriteLine("BEGIN_PROPERTY_MAP=/* \")
      dw.WriteLine("END_PROPERTY_MAP=*/// \")
      dw.WriteLine("BEGIN_OBJECT_MAP=/* \")
      dw.WriteLine("END_OBJECT_MAP()=*/// \")
      dw.WriteLine("DECLARE_VIEW_STATUS=// \")
      dw.WriteLine("""STDMETHOD(a)=HRESULT a"" \")
      dw.WriteLine("""ATL_NO_VTABLE= "" \")
      dw.WriteLine("""__declspec(a)= "" \")
      dw.WriteLine("BEGIN_CONNECTION_POINT_MAP=/* \")
      dw.WriteLine("END_CONNECTION_POINT_MAP=*/// \")
      dw.WriteLine("""DECLARE_DYNAMIC(class)= "" \")
      dw.WriteLine("""IMPLEMENT_DYNAMIC(class1, class2)= "" \")
      dw.WriteLine("""DECLARE_DYNCREATE(class)= "" \")
      dw.WriteLine("""IMPLEMENT_DYNCREATE(class1, class2)= "" \")
      dw.WriteLine("""IMPLEMENT_SERIAL(class1, class2, class3)= "" \")
      dw.WriteLine("""DECLARE_MESSAGE_MAP()= "" \")
      dw.WriteLine("TRY=try \")
      dw.WriteLine("""CATCH_ALL(e)= catch(...)"" \")
      dw.WriteLine("END_CATCH_ALL= \")
      dw.WriteLine("""THROW_LAST()= throw""\")
      dw.WriteLine("""RUNTIME_CLASS(class)=class"" \")
      dw.WriteLine("""MAKEINTRESOURCE(nId)=nId"" \")
      dw.WriteLine("""IMPLEMENT_REGISTER(v, w, x, y, z)= "" \")
      dw.WriteLine("""ASSERT(x)=assert(x)"" \")
      dw.WriteLine("""ASSERT_VALID(x)=assert(x)"" \")
      dw.WriteLine("""TRACE0(x)=printf(x)"" \")
      dw.WriteLine("""OS_ERR(A,B)={ #A, B }"" \")
      dw.WriteLine("__cplusplus \")
      dw.WriteLine("""DECLARE_OLECREATE(class)= "" \")
      dw.WriteLine("""BEGIN_DISPATCH_MAP(class1, class2)= "" \")
      dw.WriteLine("""INTERFACE_PART(class, id, name)= "" \")
      dw.WriteLine("""END_INTERFACE_MAP()="" \")
      dw.WriteLine("""DISP_FUNCTION(class, name, function, result, id)="" \")
      dw.WriteLine("""END_DISPATCH_MAP()="" \")
      dw.WriteLine("""IMPLEMENT_OLECREATE2(class, name, id1, id2, id3, id4, id5, id6, id7, id8, id9, id10, id11)=""")
      dw.WriteLine("EXPAND_AS_DEFINED = ")
      dw.WriteLine("SKIP_FUNCTION_MACROS = ")
      dw.WriteLine("TAGFILES = ")
      dw.WriteLine("GENERATE_TAGFILE = ")
      dw.WriteLine("ALLEXTERNALS = NO")
      dw.WriteLine("EXTERNAL_GROUPS = NO")
      dw.WriteLine("PERL_PATH = ")
      dw.WriteLine("CLASS_DIAGRAMS = YES")
      dw.WriteLine("HAVE_DOT = YES")
      dw.WriteLine("CLASS_GRAPH = YES")
      dw.WriteLine("COLLABORATION_GRAPH = YES")
      dw.WriteLine("TEMPLATE_RELATIONS = YES")
      dw.WriteLine("HIDE_UNDOC_RELATIONS = NO")
      dw.WriteLine("INCLUDE_GRAPH = YES")
      dw.WriteLine("INCLUDED_BY_GRAPH = YES")
      dw.WriteLine("GRAPHICAL_HIERARCHY = YES")
      dw.WriteLine("DOT_IMAGE_FORMAT = png")
      dw.WriteLine("DOTFILE_DIRS = ")
      dw.WriteLine("MAX_DOT_GRAPH_WIDTH = ")
      dw.WriteLine("MAX_DOT_GRAPH_HEIGHT = ")
      dw.WriteLine("GENERATE_LEGEND = YES")
      dw.WriteLine("DOT_CLEANUP = YES")
      dw.WriteLine("SEARCHENGINE = NO")
      dw.Flush()
      dw.Close()
    End If

    ' Doxyfile is rebuilt from scratch each run; the delete sits in an empty Try so that a missing
    ' file does not stop the run.
    Try
      File.Delete(docPath & "Doxyfile")
    Catch
    End Try
    dw = File.CreateText(docPath & "Doxyfile")

    ' Dialog-driven settings come first and the cfg text is appended last; doxygen lets a later
    ' assignment of a tag override an earlier one, so a tag added to Doxyfile.cfg wins over these
    ' lines.
    dw.WriteLine("PROJECT_NAME = " + Path.GetFileNameWithoutExtension(applicationObject.Solution.FullName))
    dw.WriteLine("OUTPUT_LANGUAGE = " + dd.languageBox.SelectedItem)
    dw.WriteLine("EXTRACT_PRIVATE = " + Check(dd.privateCheck))
    dw.WriteLine("HIDE_UNDOC_MEMBERS = " + Check(dd.hide_undoc_members))
    dw.WriteLine("HIDE_UNDOC_CLASSES = " + Check(dd.hide_undoc_classes))
    dw.WriteLine("INLINE_INHERITED_MEMB = " + Check(dd.inheritedmembers))
    dw.WriteLine("FULL_PATH_NAMES = " + Check(dd.fullpath))
    dw.WriteLine("INTERNAL_DOCS = " + Check(dd.internaldoc))
    dw.WriteLine("SHOW_INCLUDE_FILES = " + Check(dd.showincludes))
    dw.WriteLine("DETAILS_AT_TOP = " + Check(dd.detailsattop))
    dw.WriteLine("SORT_MEMBER_DOCS = " + Check(dd.sortmembers))
    ' The tab size is written exactly as typed in the dialog, with no check that it is a number.
    dw.WriteLine("TAB_SIZE = " + dd.tabsize.Text)
    dw.WriteLine("GENERATE_TODOLIST = " + Check(dd.todo))
    dw.WriteLine("GENERATE_BUGLIST = " + Check(dd.buglist))
    ' Graph drawing expects the dot tools in the add-in folder.
    dw.WriteLine("DOT_PATH = """ & addinPath & "/""")
    dw.WriteLine("SOURCE_BROWSER = " + Check(dd.sourcebrowser))
    dw.WriteLine("INLINE_SOURCES = " + Check(dd.sourcesinline))
    dw.WriteLine("REFERENCED_BY_RELATION = " + Check(dd.referencedby))
    dw.WriteLine("REFERENCES_RELATION = " + Check(dd.references))
    dw.WriteLine("GENERATE_HTML = " + Check(dd.generatehtml))
    dw.WriteLine("GENERATE_HTMLHELP = " + Check(dd.generatewinhelp))
    dw.WriteLine("GENERATE_CHI = NO")
    dw.WriteLine("HHC_LOCATION = """ & addinPath & "\hhc.exe""")
    dw.WriteLine("GENERATE_LATEX = " + Check(dd.generateLatex))
    dw.WriteLine("GENERATE_RTF = " + Check(dd.generatertf))
    dw.WriteLine("GENERATE_XML = " + Check(dd.generatexml))

    ' Saving every open document first makes doxygen read the editor's current text instead of
    ' older copies on disk.
    applicationObject.Documents.SaveAll()

    ' Each project in the solution adds its source files as INPUT += lines and their folders as
    ' IMAGE_PATH += lines, so the lists grow across projects.
    For Each prj As Project In applicationObject.Solution
      Dim myFiles As FileList
      Dim strFile As String

      Try
        myFiles = New FileList()
        myFiles.Build(prj.ProjectItems)

        ' The Try around each file means one failing entry is skipped without losing the rest of
        ' the list.
        For Each strFile In myFiles.list
          Try
            If ShallUseFile(strFile) Then
              Debug.WriteLine(strFile)
              dw.WriteLine("INPUT += """ & strFile & """")
              dw.WriteLine("IMAGE_PATH += """ + Path.GetDirectoryName(strFile) + "/""")
            End If
          Catch
          End Try
        Next

      Catch
      End Try
      ' If the project's path cannot be turned into a folder, the solution folder is added to
      ' IMAGE_PATH instead.
      Try
        dw.WriteLine("IMAGE_PATH += """ + Path.GetDirectoryName(prj.FullName) + "/""")
      Catch
        dw.WriteLine("IMAGE_PATH += """ + Path.GetDirectoryName(applicationObject.Solution.FullName) + "/""")
      End Try
    Next

    ' Appending the cfg text after the generated lines completes Doxyfile; the writer is flushed
    ' and closed before doxygen reads it.
    sr = File.OpenText(docPath & "Doxyfile.cfg")
    dw.Write(sr.ReadToEnd)
    sr.Close()
    dw.Flush()
    dw.Close()

    ' Changing drive and folder to docPath makes the relative "Doxyfile" argument and
    ' OUTPUT_DIRECTORY = Doc resolve inside the solution folder.
    ChDrive(docPath.Substring(0, 1))
    ChDir(docPath)
    Try
      ' Waiting for doxygen to exit makes sure the output exists before the browser or help file
      ' is opened below.
      Shell("""" & addinPath & "\doxygen.exe"" Doxyfile", AppWinStyle.NormalFocus, True)
    Catch
    End Try
    Try
      ' The HTML index is opened in a new editor browser window; failures, such as an index that
      ' was not produced, are ignored.
      If dd.generatehtml.Checked Then applicationObject.ItemOperations.Navigate("file://" & docPath & "Doc\html\index.html", vsNavigateOptions.vsNavigateOptionsNewWindow)
    Catch
    End Try
    Try
      ' The compiled help file is opened through its Windows file association.
      If dd.generatewinhelp.Checked Then System.Diagnostics.Process.Start(docPath & "Doc\html\index.chm")
    Catch
    End Try
    Try
      ' The relative name refers to docPath because of the ChDir above; Doxyfile.cfg stays for the
      ' next run.
      File.Delete("Doxyfile")
    Catch
    End Try
  End Sub

  ''' <summary>
  ''' Same generation steps as runDoxygen, but for one project selected in Solution Explorer, with
  ''' its folder as docPath and its file name as PROJECT_NAME.
  ''' </summary>
  Public Sub runDoxygenOnProject()
    Dim addinPath As String = Registry.LocalMachine.OpenSubKey(applicationObject.RegistryRoot + "\AddIns\Mibera.Tools",false).GetValue("SatelliteDLLPath", ".")
    Dim sr As StreamReader
    Dim dw As StreamWriter

    Dim sel As UIHierarchy = CType(applicationObject.Windows.Item(EnvDTE.Constants.vsWindowKindSolutionExplorer).Object, UIHierarchy)
    Dim selectedItem As UIHierarchyItem
    Dim prj As Project

    ' Items that are not projects are ignored; when several projects are selected, the last one in
    ' the selection is used.
    For Each selectedItem In sel.SelectedItems
      If TypeOf selectedItem.Object Is Project Then
        prj = CType(selectedItem.Object, Project)
      End If
    Next

    ' With no project selected, the run ends after only a debug message and nothing shown to the
    ' user.
    If prj Is Nothing Then
      Debug.WriteLine("no project selected")
      Exit Sub
    End If
    Debug.WriteLine("project " & prj.Name & " selected")

    docPath = Path.GetDirectoryName(prj.FullName) + "\"

    If Not File.Exists(docPath & "Doxyfile.cfg") Then 'Doxyfile.cfg does not exist, create it
      dw = File.CreateText(docPath & "Doxyfile.cfg")
      dw.WriteLine("PROJECT_NUMBER = 1")
      dw.WriteLine("OUTPUT_DIRECTORY = Doc")
      dw.WriteLine("EXTRACT_ALL = NO")
      dw.WriteLine("EXTRACT_STATIC = YES")
      dw.WriteLine("EXTRACT_LOCAL_CLASSES = YES")
      dw.WriteLine("BRIEF_MEMBER_DESC = YES")
      dw.WriteLine("REPEAT_BRIEF = YES")
      dw.WriteLine("ALWAYS_DETAILED_SEC = YES")
      dw.WriteLine("STRIP_FROM_PATH = ")
      dw.WriteLine("STRIP_CODE_COMMENTS = YES")
      dw.WriteLine("CASE_SENSE_NAMES = YES")
      dw.WriteLine("SHORT_NAMES = NO")
      dw.WriteLine("HIDE_SCOPE_NAMES = NO")
      dw.WriteLine("JAVADOC_AUTOBRIEF = NO")
      dw.WriteLine("INHERIT_DOCS = YES")
      dw.WriteLine("INLINE_INFO = YES")
      dw.WriteLine("DISTRIBUTE_GROUP_DOC = NO")
      dw.WriteLine("GENERATE_TESTLIST = NO")
      dw.WriteLine("ALIASES = ")
      dw.WriteLine("ENABLED_SECTIONS = ")
      dw.WriteLine("MAX_INITIALIZER_LINES = 10")
      dw.WriteLine("OPTIMIZE_OUTPUT_FOR_C = NO")
      dw.WriteLine("OPTIMIZE_OUTPUT_JAVA = NO")
      dw.WriteLine("SHOW_USED_FILES = NO")
      dw.WriteLine("QUIET = NO")
      dw.WriteLine("WARNINGS = YES")
      dw.WriteLine("WARN_IF_UNDOCUMENTED = NO")
      dw.WriteLine("WARN_FORMAT = ""$file($line) $text""")
      dw.WriteLine("WARN_LOGFILE = ")
      dw.WriteLine("FILE_PATTERNS = ")
      dw.WriteLine("RECURSIVE = NO")
      dw.WriteLine("EXCLUDE = ")
      dw.WriteLine("EXCLUDE_SYMLINKS = NO")
      dw.WriteLine("EXCLUDE_PATTERNS = ")
      dw.WriteLine("EXAMPLE_PATH = .")
      dw.WriteLine("EXAMPLE_PATTERNS = ")
      dw.WriteLine("EXAMPLE_RECURSIVE = YES")
      dw.WriteLine("INPUT_FILTER = ")
      dw.WriteLine("FILTER_SOURCE_FILES = NO")
      dw.WriteLine("ALPHABETICAL_INDEX = YES")
      dw.WriteLine("COLS_IN_ALPHA_INDEX = 5")
      dw.WriteLine("IGNORE_PREFIX = ")
      dw.WriteLine("HTML_OUTPUT = ")
      dw.WriteLine("HTML_FILE_EXTENSION = ")
      dw.WriteLine("HTML_HEADER = ")
      dw.WriteLine("HTML_FOOTER = """ & addinPath & "/footer.html""")
      dw.WriteLine("HTML_STYLESHEET = ")
      dw.WriteLine("HTML_ALIGN_MEMBERS = YES")
      dw.WriteLine("BINARY_TOC = NO")
      dw.WriteLine("TOC_EXPAND = NO")
      dw.WriteLine("DISABLE_INDEX = YES")
      dw.WriteLine("ENUM_VALUES_PER_LINE = 4")
      dw.WriteLine("GENERATE_TREEVIEW = YES")
      dw.WriteLine("TREEVIEW_WIDTH = 250")
      dw.WriteLine("LATEX_OUTPUT = ")
      dw.WriteLine("MAKEINDEX_CMD_NAME = ")
      dw.WriteLine("COMPACT_LATEX = NO")
      dw.WriteLine("PAPER_TYPE = a4wide")
      dw.WriteLine("EXTRA_PACKAGES = ")
      dw.WriteLine("LATEX_HEADER = ")
      dw.WriteLine("PDF_HYPERLINKS = YES")
      dw.WriteLine("USE_PDFLATEX = YES")
      dw.WriteLine("LATEX_BATCHMODE = YES")
      dw.WriteLine("RTF_OUTPUT = ")
      dw.WriteLine("COMPACT_RTF = NO")
      dw.WriteLine("RTF_HYPERLINKS = YES")
      dw.WriteLine("RTF_STYLESHEET_FILE = ")
      dw.WriteLine("RTF_EXTENSIONS_FILE = ")
      dw.WriteLine("GENERATE_MAN = NO")
      dw.WriteLine("MAN_OUTPUT = ")
      dw.WriteLine("MAN_EXTENSION = .3")
      dw.WriteLine("MAN_LINKS = YES")
      dw.WriteLine("GENERATE_AUTOGEN_DEF = NO")
      dw.WriteLine("ENABLE_PREPROCESSING = YES")
      dw.WriteLine("MACRO_EXPANSION = NO")
      dw.WriteLine("EXPAND_ONLY_PREDEF = NO")
      dw.WriteLine("SEARCH_INCLUDES = YES")
      dw.WriteLine("INCLUDE_PATH = ")
      dw.WriteLine("INCLUDE_FILE_PATTERNS = ")
      dw.WriteLine("PREDEFINED = ""DECLARE_INTERFACE(name)=class name"" \")
      dw.WriteLine("""STDMETHOD(result,name)=virtual result name"" \")
      dw.WriteLine("""PURE= = 0"" \")
      dw.WriteLine("THIS_= \")
      dw.WriteLine("THIS= \")
      dw.WriteLine("DECLARE_REGISTRY_RESOURCEID=// \")
      dw.WriteLine("DECLARE_PROTECT_FINAL_CONSTRUCT=// \")
      dw.WriteLine("""DECLARE_AGGREGATABLE(Class)= "" \")
      dw.WriteLine("""DECLARE_REGISTRY_RESOURCEID(Id)= "" \")
      dw.WriteLine("DECLARE_MESSAGE_MAP = \")
      dw.WriteLine("BEGIN_MESSAGE_MAP=/* \")
      dw.WriteLine("END_MESSAGE_MAP=*/// \")
      dw.WriteLine("BEGIN_COM_MAP=/* \")
      dw.WriteLine("END_COM_MAP=*/// \")
      dw.WriteLine("BEGIN_PROP_MAP=/* \")
      dw.WriteLine("END_PROP_MAP=*/// \")
      dw.WriteLine("BEGIN_MSG_MAP=/* \")
      dw.WriteLine("END_MSG_MAP=*/// \")
      dw.WriteLine("BEGIN_PROPERTY_MAP=/* \")
      dw.WriteLine("END_PROPERTY_MAP=*/// \")
      dw.WriteLine("BEGIN_OBJECT_MAP=/* \")
      dw.WriteLine("END_OBJECT_MAP()=*/// \")
      dw.WriteLine("DECLARE_VIEW_STATUS=// \")
      dw.WriteLine("""STDMETHOD(a)=HRESULT a"" \")
      dw.WriteLine("""ATL_NO_VTABLE= "" \")
      dw.WriteLine("""__declspec(a)= "" \")
      dw.WriteLine("BEGIN_CONNECTION_POINT_MAP=/* \")
      dw.WriteLine("END_CONNECTION_POINT_MAP=*/// \")
      dw.WriteLine("""DECLARE_DYNAMIC(class)= "" \")
      dw.WriteLine("""IMPLEMENT_DYNAMIC(class1, class2)= "" \")
      dw.WriteLine("""DECLARE_DYNCREATE(class)= "" \")
      dw.WriteLine("""IMPLEMENT_DYNCREATE(class1, class2)= "" \")
      dw.WriteLine("""IMPLEMENT_SERIAL(class1, class2, class3)= "" \")
      dw.WriteLine("""DECLARE_MESSAGE_MAP()= "" \")
      dw.WriteLine("TRY=try \")
      dw.WriteLine("""CATCH_ALL(e)= catch(...)"" \")
      dw.WriteLine("END_CATCH_ALL= \")
      dw.WriteLine("""THROW_LAST()= throw""\")
      dw.WriteLine("""RUNTIME_CLASS(class)=class"" \")
      dw.WriteLine("""MAKEINTRESOURCE(nId)=nId"" \")
      dw.WriteLine("""IMPLEMENT_REGISTER(v, w, x, y, z)= "" \")
      dw.WriteLine("""ASSERT(x)=assert(x)"" \")
      dw.WriteLine("""ASSERT_VALID(x)=assert(x)"" \")
      dw.WriteLine("""TRACE0(x)=printf(x)"" \")
      dw.WriteLine("""OS_ERR(A,B)={ #A, B }"" \")
      dw.WriteLine("__cplusplus \")
      dw.WriteLine("""DECLARE_OLECREATE(class)= "" \")
      dw.WriteLine("""BEGIN_DISPATCH_MAP(class1, class2)= "" \")
      dw.WriteLine("""INTERFACE_PART(class, id, name)= "" \")
      dw.WriteLine("""END_INTERFACE_MAP()="" \")
      dw.WriteLine("""DISP_FUNCTION(class, name, function, result, id)="" \")
      dw.WriteLine("""END_DISPATCH_MAP()="" \")
      dw.WriteLine("""IMPLEMENT_OLECREATE2(class, name, id1, id2, id3, id4, id5, id6, id7, id8, id9, id10, id11)=""")
      dw.WriteLine("EXPAND_AS_DEFINED = ")
      dw.WriteLine("SKIP_FUNCTION_MACROS = ")
      dw.WriteLine("TAGFILES = ")
      dw.WriteLine("GENERATE_TAGFILE = ")
      dw.WriteLine("ALLEXTERNALS = NO")
      dw.WriteLine("EXTERNAL_GROUPS = NO")
      dw.WriteLine("PERL_PATH = ")
      dw.WriteLine("CLASS_DIAGRAMS = YES")
      dw.WriteLine("HAVE_DOT = YES")
      dw.WriteLine("CLASS_GRAPH = YES")
      dw.WriteLine("COLLABORATION_GRAPH = YES")
      dw.WriteLine("TEMPLATE_RELATIONS = YES")
      dw.WriteLine("HIDE_UNDOC_RELATIONS = NO")
      dw.WriteLine("INCLUDE_GRAPH = YES")
      dw.WriteLine("INCLUDED_BY_GRAPH = YES")
      dw.WriteLine("GRAPHICAL_HIERARCHY = YES")
      dw.WriteLine("DOT_IMAGE_FORMAT = png")
      dw.WriteLine("DOTFILE_DIRS = ")
      dw.WriteLine("MAX_DOT_GRAPH_WIDTH = ")
      dw.WriteLine("MAX_DOT_GRAPH_HEIGHT = ")
      dw.WriteLine("GENERATE_LEGEND = YES")
      dw.WriteLine("DOT_CLEANUP = YES")
      dw.WriteLine("SEARCHENGINE = NO")
      dw.Flush()
      dw.Close()
    End If
    Try
      File.Delete(docPath & "Doxyfile")
    Catch
    End Try
    dw = File.CreateText(docPath & "Doxyfile")

    dw.WriteLine("PROJECT_NAME = " + Path.GetFileNameWithoutExtension(prj.FullName))
    dw.WriteLine("OUTPUT_LANGUAGE = " + dd.languageBox.SelectedItem)
    dw.WriteLine("EXTRACT_PRIVATE = " + Check(dd.privateCheck))
    dw.WriteLine("HIDE_UNDOC_MEMBERS = " + Check(dd.hide_undoc_members))
    dw.WriteLine("HIDE_UNDOC_CLASSES = " + Check(dd.hide_undoc_classes))
    dw.WriteLine("INLINE_INHERITED_MEMB = " + Check(dd.inheritedmembers))
    dw.WriteLine("FULL_PATH_NAMES = " + Check(dd.fullpath))
    dw.WriteLine("INTERNAL_DOCS = " + Check(dd.internaldoc))
    dw.WriteLine("SHOW_INCLUDE_FILES = " + Check(dd.showincludes))
    dw.WriteLine("DETAILS_AT_TOP = " + Check(dd.detailsattop))
    dw.WriteLine("SORT_MEMBER_DOCS = " + Check(dd.sortmembers))
    dw.WriteLine("TAB_SIZE = " + dd.tabsize.Text)
    dw.WriteLine("GENERATE_TODOLIST = " + Check(dd.todo))
    dw.WriteLine("GENERATE_BUGLIST = " + Check(dd.buglist))
    dw.WriteLine("DOT_PATH = """ & addinPath & "/""")
    dw.WriteLine("SOURCE_BROWSER = " + Check(dd.sourcebrowser))
    dw.WriteLine("INLINE_SOURCES = " + Check(dd.sourcesinline))
    dw.WriteLine("REFERENCED_BY_RELATION = " + Check(dd.referencedby))
    dw.WriteLine("REFERENCES_RELATION = " + Check(dd.references))
    dw.WriteLine("GENERATE_HTML = " + Check(dd.generatehtml))
    dw.WriteLine("GENERATE_HTMLHELP = " + Check(dd.generatewinhelp))
    dw.WriteLine("GENERATE_CHI = NO")
    dw.WriteLine("HHC_LOCATION = """ & addinPath & "\hhc.exe""")
    dw.WriteLine("GENERATE_LATEX = " + Check(dd.generateLatex))
    dw.WriteLine("GENERATE_RTF = " + Check(dd.generatertf))
    dw.WriteLine("GENERATE_XML = " + Check(dd.generatexml))

    applicationObject.Documents.SaveAll()

    Dim myFiles As FileList
    Dim strFile As String

    ' Unlike the solution version, building the file list is outside any Try, so an exception here
    ' reaches the caller after Doxyfile has been opened for writing.
    myFiles = New FileList()
    myFiles.Build(prj.ProjectItems)

    Try
      For Each strFile In myFiles.list
        Try
          If ShallUseFile(strFile) Then
            Debug.WriteLine(strFile)
            dw.WriteLine("INPUT += """ & strFile & """")
            dw.WriteLine("IMAGE_PATH += """ + Path.GetDirectoryName(strFile) + "/""")
          End If
        Catch
        End Try
      Next
    Catch
    End Try

    ' There is no solution-folder fallback here; if the project folder cannot be found, no extra
    ' IMAGE_PATH line is written.
    Try
      dw.WriteLine("IMAGE_PATH += """ + Path.GetDirectoryName(prj.FullName) + "/""")
    Catch
    End Try
    ' As in runDoxygen, the persistent cfg text is appended last and can override the
    ' dialog-driven tags.
    sr = File.OpenText(docPath & "Doxyfile.cfg")
    dw.Write(sr.ReadToEnd)
    sr.Close()
    dw.Flush()
    dw.Close()

    ' The working directory moves to the project folder, so Doc and the relative Doxyfile are
    ' placed next to the project file.
    ChDrive(docPath.Substring(0, 1))
    ChDir(docPath)
    Try
      Shell("""" & addinPath & "\doxygen.exe"" Doxyfile", AppWinStyle.NormalFocus, True)
    Catch
    End Try
    Try
      If dd.generatehtml.Checked Then applicationObject.ItemOperations.Navigate("file://" & docPath & "Doc\html\index.html", vsNavigateOptions.vsNavigateOptionsNewWindow)
    Catch
    End Try
    Try
      If dd.generatewinhelp.Checked Then System.Diagnostics.Process.Start(docPath & "Doc\html\index.chm")
    Catch
    End Try
    Try
      File.Delete("Doxyfile")
    Catch
    End Try

  End Sub

  ''' <summary>
  ''' Turns a checkbox into the YES or NO boolean form that the Doxyfile settings expect.
  ''' </summary>
  Public Function Check(ByVal box As System.Windows.Forms.CheckBox) As String
    Dim ret As String = ""

    If box.Checked Then
      ret = "YES"
    Else
      ret = "NO"
    End If
    Return ret
  End Function

  ''' <summary>
  ''' Decides from the extension alone whether a project file is passed to doxygen as input.
  ''' </summary>
  Public Function ShallUseFile(ByVal name As String) As Boolean
    Dim ret As Boolean = False
    Dim ext As String

    ' The extension is lowercased before comparison, so "Main.CPP" is accepted; a name with no
    ' extension gives "" and is rejected.
    ext = Path.GetExtension(name)
    ext = ext.ToLower()
    If ext = ".php" Or _
    ext = ".cs" Or _
    ext = ".c" Or _
    ext = ".cc" Or _
    ext = ".cxx" Or _
    ext = ".cpp" Or _
    ext = ".c++" Or _
    ext = ".h" Or _
    ext = ".hpp" Or _
    ext = ".java" Or _
    ext = ".ii" Or _
    ext = ".ixx" Or _
    ext = ".ipp" Or _
    ext = ".i++" Or _
    ext = ".inl" Or _
    ext = ".hh" Or _
    ext = ".h++" Or _
    ext = ".hxx" Or _
    ext = ".idl" Or _
    ext = ".odl" Then

      ret = True
    End If
    Return ret
  End Function
End Class
