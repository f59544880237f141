-- Tables of the Max Plus ZATCA e-invoicing (MaxPlusZatcaRepository); the columns the callers' SQL names.
IF OBJECT_ID('dbo.maxplus_zatca_endpoint_profile') IS NULL
CREATE TABLE dbo.maxplus_zatca_endpoint_profile (
    profile_id INT IDENTITY(1,1) PRIMARY KEY,
    profile_name NVARCHAR(200) NOT NULL DEFAULT N'',
    api_base_url NVARCHAR(500) NULL,
    device_identity_id NVARCHAR(200) NULL,
    client_id NVARCHAR(200) NULL,
    client_secret_ciphertext VARBINARY(MAX) NULL,
    zatca_environment NVARCHAR(30) NULL,
    is_active BIT NOT NULL DEFAULT 1,
    auto_processing_enabled BIT NOT NULL DEFAULT 1,
    allow_developer_http BIT NOT NULL DEFAULT 0,
    poll_interval_seconds INT NOT NULL DEFAULT 60,
    batch_size INT NOT NULL DEFAULT 25,
    max_retry_count INT NOT NULL DEFAULT 5,
    retry_delay_seconds INT NOT NULL DEFAULT 60,
    request_timeout_seconds INT NOT NULL DEFAULT 30,
    artifact_path NVARCHAR(500) NULL,
    pc_name NVARCHAR(100) NULL,
    database_name NVARCHAR(128) NULL,
    device_status NVARCHAR(40) NULL,
    certificate_status NVARCHAR(40) NULL,
    last_checked_at DATETIME NULL,
    created_at DATETIME NULL,
    updated_at DATETIME NULL,
    updated_by NVARCHAR(100) NULL);

IF OBJECT_ID('dbo.maxplus_zatca_outbox') IS NULL
CREATE TABLE dbo.maxplus_zatca_outbox (
    outbox_id BIGINT IDENTITY(1,1) PRIMARY KEY,
    profile_id INT NULL,
    source_module NVARCHAR(30) NULL,
    source_table NVARCHAR(60) NULL,
    source_doc_ref NVARCHAR(80) NULL,
    source_doc_type NVARCHAR(30) NULL,
    branch_code NVARCHAR(50) NULL,
    invoice_no NVARCHAR(80) NULL,
    invoice_type NVARCHAR(30) NULL,
    submission_model NVARCHAR(30) NULL,
    issue_date DATETIME NULL,
    total_amount DECIMAL(18,4) NULL,
    vat_amount DECIMAL(18,4) NULL,
    local_status NVARCHAR(60) NULL,
    terminal_status NVARCHAR(60) NULL,
    maxplus_request_id NVARCHAR(100) NULL,
    retry_count INT NOT NULL DEFAULT 0,
    next_attempt_at DATETIME NULL,
    last_error NVARCHAR(4000) NULL,
    invoice_hash NVARCHAR(200) NULL,
    qr_value NVARCHAR(MAX) NULL,
    signed_xml NVARCHAR(MAX) NULL,
    signed_xml_path NVARCHAR(500) NULL,
    artifact_received_at DATETIME NULL,
    created_at DATETIME NULL,
    created_by NVARCHAR(100) NULL,
    updated_at DATETIME NULL,
    updated_by NVARCHAR(100) NULL);

IF OBJECT_ID('dbo.maxplus_zatca_attempt') IS NULL
CREATE TABLE dbo.maxplus_zatca_attempt (
    attempt_id BIGINT IDENTITY(1,1) PRIMARY KEY,
    outbox_id BIGINT NOT NULL,
    http_status INT NULL,
    request_payload NVARCHAR(MAX) NULL,
    response_payload NVARCHAR(MAX) NULL,
    payload_path NVARCHAR(500) NULL,
    attempted_at DATETIME NULL);

IF OBJECT_ID('dbo.maxplus_zatca_profile_event') IS NULL
CREATE TABLE dbo.maxplus_zatca_profile_event (
    event_id BIGINT IDENTITY(1,1) PRIMARY KEY,
    profile_id INT NOT NULL,
    event_type NVARCHAR(40) NULL,
    message NVARCHAR(4000) NULL,
    created_by NVARCHAR(100) NULL,
    created_at DATETIME NULL);

IF OBJECT_ID('dbo.maxplus_zatca_service_lease') IS NULL
CREATE TABLE dbo.maxplus_zatca_service_lease (
    lease_name NVARCHAR(60) PRIMARY KEY,
    owner_machine NVARCHAR(100) NULL,
    expires_at_utc DATETIME NULL,
    renewed_at_utc DATETIME NULL);
