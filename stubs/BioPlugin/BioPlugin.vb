' Stand-in for the fingerprint plugin control (AxBIOPLUGINACTXLib, BIOPLUGINACTXLib), its scanner
' and its print database, which are not to be had here.
' The database is a text file of "ID<TAB>print" lines (BIO_PRINT_DB, default bio_prints.txt in the
' temp folder). The scanner is a text file whose lines are the fingers presented (BIO_SCANNER,
' default bio_scanner.txt in the temp folder): each scan takes the first line; none left means the
' scan was cancelled. Each call sets result and raises its event: "0" on success, -1 on failure or
' cancel, the holding ID when the print is enrolled under another ID, "DUPLICATE_FOUND" from
' IsRegistered for a stored ID, and the no-match value from an identify that matches nobody.
Imports System.ComponentModel
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms

Namespace BIOPLUGINACTXLib
    Public Class BioPlugInActX
    End Class
End Namespace

Namespace AxBIOPLUGINACTXLib
    Public Class AxBioPlugInActX
        Inherits Control
        Implements ISupportInitialize

        Private Const NoMatchFound As String = "NO_MATCH_FOUND"

        Public Property OcxState As AxHost.State
        Public Property result As String

        Public Event OnChange As EventHandler
        Public Event OnConfiguration As EventHandler
        Public Event OnDelete As EventHandler
        Public Event OnIdentify As EventHandler
        Public Event OnRegister As EventHandler
        Public Event OnScannerStatus As EventHandler

        Public Function IsClientRunning() As Boolean
            Return Process.GetProcessesByName("M2sysPlugin").Length > 0
        End Function

        Public Sub GetNoMatchFoundValue()
            result = NoMatchFound
            RaiseEvent OnConfiguration(Me, EventArgs.Empty)
        End Sub

        Public Sub IsRegistered(id As String)
            result = If(Prints().ContainsKey(id), "DUPLICATE_FOUND", "NOT_FOUND")
            RaiseEvent OnRegister(Me, EventArgs.Empty)
        End Sub

        Public Sub RegisterPrint(id As String)
            result = Store(id, Nothing)
            RaiseEvent OnRegister(Me, EventArgs.Empty)
        End Sub

        Public Sub UpdatePrint(id As String)
            result = Store(id, id)
            RaiseEvent OnChange(Me, EventArgs.Empty)
        End Sub

        Public Sub DeletePrint(id As String)
            Dim db As Dictionary(Of String, String) = Prints()
            result = If(db.Remove(id), "0", "-1")
            Save(db)
            RaiseEvent OnDelete(Me, EventArgs.Empty)
        End Sub

        Public Sub ChangeID(id As String, newId As String)
            Dim db As Dictionary(Of String, String) = Prints()
            result = "-1"
            If db.ContainsKey(id) AndAlso Not db.ContainsKey(newId) Then
                db(newId) = db(id)
                db.Remove(id)
                Save(db)
                result = "0"
            End If
            RaiseEvent OnChange(Me, EventArgs.Empty)
        End Sub

        Public Sub Identify()
            Dim print As String = Scan()
            result = If(print Is Nothing, "-1", If(Holder(Prints(), print), NoMatchFound))
            RaiseEvent OnIdentify(Me, EventArgs.Empty)
        End Sub

        Public Sub IdentifyQuick(mode As Integer)
            Identify()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Scans a print and stores it under id, unless an ID other than keep already holds it.</summary>
        Private Function Store(id As String, keep As String) As String
            Dim print As String = Scan()
            If print Is Nothing Then Return "-1"
            Dim db As Dictionary(Of String, String) = Prints()
            Dim holding As String = Holder(db, print)
            If holding IsNot Nothing AndAlso holding <> keep Then Return holding
            db(id) = print
            Save(db)
            Return "0"
        End Function

        Private Shared Function Holder(db As Dictionary(Of String, String), print As String) As String
            Return db.Where(Function(p) p.Value = print).Select(Function(p) p.Key).FirstOrDefault()
        End Function

        ''' <summary>Takes the next finger presented to the scanner, or Nothing when none is left.</summary>
        Private Function Scan() As String
            Dim scanner As String = Setting("BIO_SCANNER", "bio_scanner.txt")
            If Not File.Exists(scanner) Then
                result = "NO_SCANNER_FOUND"
                RaiseEvent OnScannerStatus(Me, EventArgs.Empty)
                Return Nothing
            End If
            Dim fingers As String() = File.ReadAllLines(scanner)
            If fingers.Length = 0 Then Return Nothing
            File.WriteAllLines(scanner, fingers.Skip(1))
            Return fingers(0)
        End Function

        Private Shared Function Prints() As Dictionary(Of String, String)
            Dim db As String = Setting("BIO_PRINT_DB", "bio_prints.txt")
            If Not File.Exists(db) Then Return New Dictionary(Of String, String)
            Return File.ReadAllLines(db).Select(Function(l) l.Split(ControlChars.Tab)).ToDictionary(Function(f) f(0), Function(f) f(1))
        End Function

        Private Shared Sub Save(db As Dictionary(Of String, String))
            File.WriteAllLines(Setting("BIO_PRINT_DB", "bio_prints.txt"), db.Select(Function(p) p.Key & ControlChars.Tab & p.Value))
        End Sub

        Private Shared Function Setting(name As String, fileName As String) As String
            Return If(Environment.GetEnvironmentVariable(name), Path.Combine(Path.GetTempPath(), fileName))
        End Function
    End Class
End Namespace
