' Stores label templates in dbo.BarcodeTemplates, keyed by company code and template code, with
' the whole LabelTemplate kept as serialized text next to summary columns for listing. Each public
' method opens its own connection, calls EnsureSchema so the table, audit columns and index exist,
' and then runs one parameterized statement. Blank company codes are sent as NULL and compared
' through ISNULL(...,''), so stored NULL and empty codes share a single no-company scope. Delete
' only clears IsActive. Reads see active rows only, and Save can bring an inactive row back.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Repositories
Imports BarcodeTemplate.Core.Serialization

Public Class TemplateRepository
    Implements ITemplateRepository

    Private ReadOnly _connectionFactory As ConnectionFactory
    Private ReadOnly _serializer As ITemplateSerializer

    Public Sub New(connectionFactory As ConnectionFactory, Optional serializer As ITemplateSerializer = Nothing)
        _connectionFactory = If(connectionFactory, ThrowNewConnectionFactory())
        ' Without a supplied serializer an XmlTemplateSerializer is used. Save and GetByCode must
        ' use the same format, or stored text will not deserialize.
        _serializer = If(serializer, New XmlTemplateSerializer())
    End Sub

    Public Function GetAllSummaries(companyCode As String) As List(Of TemplateSummary) Implements ITemplateRepository.GetAllSummaries
        Dim result As New List(Of TemplateSummary)
        ' A blank company code turns the company filter off, so every company's active templates
        ' are listed. GetByCode and Delete instead treat a blank code as matching only rows with a
        ' NULL or empty CompanyCode.
        Const sql As String = "SELECT TemplateId, CompanyCode, TemplateCode, TemplateNameEn, TemplateNameAr, PrinterMode, WidthMm, HeightMm, Dpi, UpdatedAt 
FROM dbo.BarcodeTemplates 
WHERE IsActive = 1 
  AND (ISNULL(@CompanyCode, '') = '' OR ISNULL(CompanyCode, '') = ISNULL(@CompanyCode, '')) 
ORDER BY TemplateNameEn;"

        Using cn = _connectionFactory.CreateOpenConnection()
            EnsureSchema(cn)
            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.Add("@CompanyCode", SqlDbType.NVarChar, 50).Value = DbValue(companyCode)
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        result.Add(New TemplateSummary With {
                            .TemplateId = Convert.ToInt32(reader("TemplateId")),
                            .CompanyCode = Convert.ToString(reader("CompanyCode")),
                            .TemplateCode = Convert.ToString(reader("TemplateCode")),
                            .TemplateNameEn = Convert.ToString(reader("TemplateNameEn")),
                            .TemplateNameAr = Convert.ToString(reader("TemplateNameAr")),
                            .PrinterMode = CType(Convert.ToByte(reader("PrinterMode")), PrinterMode),
                            .WidthMm = Convert.ToDecimal(reader("WidthMm")),
                            .HeightMm = Convert.ToDecimal(reader("HeightMm")),
                            .Dpi = Convert.ToInt32(reader("Dpi")),
                            .UpdatedAt = If(reader("UpdatedAt") Is DBNull.Value, CType(Nothing, Date?), CType(Convert.ToDateTime(reader("UpdatedAt")), Date?))
                        })
                    End While
                End Using
            End Using
        End Using
        Return result
    End Function

    Public Function GetByCode(companyCode As String, templateCode As String) As LabelTemplate Implements ITemplateRepository.GetByCode
        If String.IsNullOrWhiteSpace(templateCode) Then Throw New ArgumentException("Template code is required.", NameOf(templateCode))
        ' If several active rows share the same company and template codes, ORDER BY TemplateId
        ' DESC makes the most recently inserted row win.
        Const sql As String = "SELECT TOP (1) TemplateXml 
FROM dbo.BarcodeTemplates 
WHERE IsActive = 1 
  AND TemplateCode = @TemplateCode 
  AND ISNULL(CompanyCode, '') = ISNULL(@CompanyCode, '') 
ORDER BY TemplateId DESC;"

        Using cn = _connectionFactory.CreateOpenConnection()
            EnsureSchema(cn)
            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.Add("@CompanyCode", SqlDbType.NVarChar, 50).Value = DbValue(companyCode)
                cmd.Parameters.Add("@TemplateCode", SqlDbType.NVarChar, 50).Value = templateCode

                ' ExecuteScalar returns Nothing when no row matches, and TryCast also yields
                ' Nothing for a non-string value. Either case, or blank text, returns Nothing
                ' instead of throwing.
                Dim xml As String = TryCast(cmd.ExecuteScalar(), String)
                If String.IsNullOrWhiteSpace(xml) Then Return Nothing
                Return _serializer.Deserialize(xml)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Upserts by company code and template code: it updates an existing row, including an inactive
    ''' one, or inserts a new row when none exists.
    ''' </summary>
    Public Sub Save(companyCode As String, template As LabelTemplate, printerMode As PrinterMode) Implements ITemplateRepository.Save
        If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
        If String.IsNullOrWhiteSpace(template.TemplateCode) Then Throw New ArgumentException("Template code is required.", NameOf(template))
        If template.Page Is Nothing Then Throw New ArgumentException("Template page is required.", NameOf(template))

        ' Serialization runs before any connection is opened, so a serializer exception leaves the
        ' database untouched.
        Dim xml As String = _serializer.Serialize(template)
        ' XACT_ABORT rolls back the whole transaction on any runtime error. UPDLOCK with HOLDLOCK
        ' keeps the key range locked, so two concurrent saves of the same codes run one after the
        ' other instead of both inserting. The subquery picks the newest active row, or else the
        ' newest inactive one. Example: saving code A1 after Delete(A1) finds the inactive row,
        ' sets IsActive to 1 and inserts nothing. An insert takes IsActive, CreatedAt and
        ' UpdatedAt from the column defaults.
        Const sql As String = "SET XACT_ABORT ON; 
BEGIN TRANSACTION; 
UPDATE dbo.BarcodeTemplates 
SET TemplateNameEn = @TemplateNameEn, 
    TemplateNameAr = @TemplateNameAr, 
    PrinterMode = @PrinterMode, 
    WidthMm = @WidthMm, 
    HeightMm = @HeightMm, 
    Dpi = @Dpi, 
    TemplateXml = @TemplateXml, 
    IsActive = 1, 
    UpdatedAt = GETDATE() 
WHERE TemplateId = 
( 
    SELECT TOP (1) TemplateId 
    FROM dbo.BarcodeTemplates WITH (UPDLOCK, HOLDLOCK) 
    WHERE ISNULL(CompanyCode, '') = ISNULL(@CompanyCode, '') 
      AND TemplateCode = @TemplateCode 
    ORDER BY IsActive DESC, TemplateId DESC 
); 
IF @@ROWCOUNT = 0 
BEGIN 
    INSERT dbo.BarcodeTemplates (CompanyCode, TemplateCode, TemplateNameEn, TemplateNameAr, PrinterMode, WidthMm, HeightMm, Dpi, TemplateXml) 
    VALUES (@CompanyCode, @TemplateCode, @TemplateNameEn, @TemplateNameAr, @PrinterMode, @WidthMm, @HeightMm, @Dpi, @TemplateXml); 
END; 
COMMIT TRANSACTION;"

        Using cn = _connectionFactory.CreateOpenConnection()
            EnsureSchema(cn)
            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.Add("@CompanyCode", SqlDbType.NVarChar, 50).Value = DbValue(companyCode)
                cmd.Parameters.Add("@TemplateCode", SqlDbType.NVarChar, 50).Value = template.TemplateCode
                cmd.Parameters.Add("@TemplateNameEn", SqlDbType.NVarChar, 200).Value = DbValue(template.TemplateNameEn)
                cmd.Parameters.Add("@TemplateNameAr", SqlDbType.NVarChar, 200).Value = DbValue(template.TemplateNameAr)
                ' The PrinterMode column comes from the separate printerMode argument, not from
                ' the template object.
                cmd.Parameters.Add("@PrinterMode", SqlDbType.TinyInt).Value = CByte(printerMode)

                ' Precision 18 and scale 4 match the DECIMAL(18,4) column created in EnsureSchema.
                ' HeightMm below uses the same settings.
                Dim pWidth As SqlParameter = cmd.Parameters.Add("@WidthMm", SqlDbType.Decimal)
                pWidth.Precision = CByte(18)
                pWidth.Scale = CByte(4)
                pWidth.Value = template.Page.WidthMm

                Dim pHeight As SqlParameter = cmd.Parameters.Add("@HeightMm", SqlDbType.Decimal)
                pHeight.Precision = CByte(18)
                pHeight.Scale = CByte(4)
                pHeight.Value = template.Page.HeightMm

                cmd.Parameters.Add("@Dpi", SqlDbType.Int).Value = template.Page.Dpi
                ' A size of -1 sends the parameter as NVARCHAR(MAX), matching the TemplateXml
                ' column, so serialized text of any length is sent whole.
                cmd.Parameters.Add("@TemplateXml", SqlDbType.NVarChar, -1).Value = xml
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' This updates every row with these codes, active or not. When nothing matches, it simply
    ''' affects zero rows and raises no error.
    ''' </summary>
    Public Sub Delete(companyCode As String, templateCode As String) Implements ITemplateRepository.Delete
        If String.IsNullOrWhiteSpace(templateCode) Then Throw New ArgumentException("Template code is required.", NameOf(templateCode))
        Const sql As String = "UPDATE dbo.BarcodeTemplates 
SET IsActive = 0, 
    UpdatedAt = GETDATE() 
WHERE TemplateCode = @TemplateCode 
  AND ISNULL(CompanyCode, '') = ISNULL(@CompanyCode, '');"

        Using cn = _connectionFactory.CreateOpenConnection()
            EnsureSchema(cn)
            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.Add("@CompanyCode", SqlDbType.NVarChar, 50).Value = DbValue(companyCode)
                cmd.Parameters.Add("@TemplateCode", SqlDbType.NVarChar, 50).Value = templateCode
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Whitespace-only strings also become DBNull. For example, "  " is stored as NULL and then
    ''' matches the no-company scope.
    ''' </summary>
    Private Shared Function DbValue(value As String) As Object
        Return If(String.IsNullOrWhiteSpace(value), DBNull.Value, CObj(value))
    End Function

    ''' <summary>
    ''' Runs before every operation on the same open connection and can be repeated safely, because
    ''' each DDL step is guarded by an existence check. It costs one extra round trip per call.
    ''' </summary>
    Private Shared Sub EnsureSchema(cn As SqlConnection)
        If cn Is Nothing Then Throw New ArgumentNullException(NameOf(cn))
        ' The ALTER steps add CreatedAt and UpdatedAt to a table that lacks them. Their defaults
        ' fill existing rows, which is what lets NOT NULL columns be added. The index key
        ' (CompanyCode, TemplateCode, IsActive) follows the filters that the queries use.
        Const sql As String = "IF OBJECT_ID(N'dbo.BarcodeTemplates', N'U') IS NULL 
BEGIN 
    CREATE TABLE dbo.BarcodeTemplates 
    ( 
        TemplateId INT IDENTITY(1,1) NOT NULL CONSTRAINT PK_BarcodeTemplates PRIMARY KEY, 
        CompanyCode NVARCHAR(50) NULL, 
        TemplateCode NVARCHAR(50) NOT NULL, 
        TemplateNameEn NVARCHAR(200) NULL, 
        TemplateNameAr NVARCHAR(200) NULL, 
        PrinterMode TINYINT NOT NULL CONSTRAINT DF_BarcodeTemplates_PrinterMode DEFAULT (0), 
        WidthMm DECIMAL(18,4) NOT NULL, 
        HeightMm DECIMAL(18,4) NOT NULL, 
        Dpi INT NOT NULL, 
        TemplateXml NVARCHAR(MAX) NOT NULL, 
        IsActive BIT NOT NULL CONSTRAINT DF_BarcodeTemplates_IsActive DEFAULT (1), 
        CreatedAt DATETIME NOT NULL CONSTRAINT DF_BarcodeTemplates_CreatedAt DEFAULT (GETDATE()), 
        UpdatedAt DATETIME NOT NULL CONSTRAINT DF_BarcodeTemplates_UpdatedAt DEFAULT (GETDATE()) 
    ); 
END; 
IF COL_LENGTH(N'dbo.BarcodeTemplates', N'CreatedAt') IS NULL 
    ALTER TABLE dbo.BarcodeTemplates ADD CreatedAt DATETIME NOT NULL CONSTRAINT DF_BarcodeTemplates_CreatedAt DEFAULT (GETDATE()); 
IF COL_LENGTH(N'dbo.BarcodeTemplates', N'UpdatedAt') IS NULL 
    ALTER TABLE dbo.BarcodeTemplates ADD UpdatedAt DATETIME NOT NULL CONSTRAINT DF_BarcodeTemplates_UpdatedAt DEFAULT (GETDATE()); 
IF NOT EXISTS (SELECT 1 FROM sys.indexes WHERE name = N'IX_BarcodeTemplates_Company_Template' AND object_id = OBJECT_ID(N'dbo.BarcodeTemplates')) 
    CREATE INDEX IX_BarcodeTemplates_Company_Template ON dbo.BarcodeTemplates (CompanyCode, TemplateCode, IsActive);"
        Using cmd As New SqlCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Always throws. The constructor calls it only when the factory argument is Nothing.
    ''' </summary>
    Private Shared Function ThrowNewConnectionFactory() As ConnectionFactory
        Throw New ArgumentNullException("connectionFactory")
    End Function
End Class
