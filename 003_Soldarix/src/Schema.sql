-- The client database: every table and column the handlers and the main program read and write.
-- Each synced table carries IsDirty, IsTombstone and _MetadataID. DataStoreHelper.InitializeDataStore runs
-- these statements, one per ';', when the database file is new or has no tables.

CREATE TABLE [__sync] ([Anchor] image NULL, [scope] nvarchar(255) NOT NULL);

CREATE TABLE [tblEvacuationTypes] ([evac_type_id] int NOT NULL PRIMARY KEY, [evac_type_name] nvarchar(100) NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblUserType] ([user_type_id] int NOT NULL PRIMARY KEY, [user_type_name] nvarchar(100) NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblVisitType] ([visit_type_id] int NOT NULL PRIMARY KEY, [visit_name] nvarchar(100) NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblJourneyType] ([id] int NOT NULL PRIMARY KEY, [name] nvarchar(100) NULL, [passenger] bit NOT NULL DEFAULT 0,
  [sort] int NOT NULL DEFAULT 0, [use_fuel_type] bit NOT NULL DEFAULT 0,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblFuelType] ([id] int NOT NULL PRIMARY KEY, [name] nvarchar(100) NULL, [sort] int NOT NULL DEFAULT 0,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblPPE] ([ppe_id] int NOT NULL PRIMARY KEY, [ppe_item] nvarchar(100) NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblDevices] ([device_id] int NOT NULL PRIMARY KEY, [device_name] nvarchar(100) NULL, [client_id] int NOT NULL,
  [network_id] int NOT NULL, [device_model_id] int NOT NULL, [sync_freq] int NOT NULL, [db_password] nvarchar(100) NULL,
  [innovatrics_key] nvarchar(500) NULL, [mobile_number] nvarchar(50) NULL, [pin] nvarchar(50) NULL, [imei] nvarchar(50) NULL,
  [imsi] nvarchar(50) NULL, [sim] nvarchar(50) NULL, [os] nvarchar(100) NULL, [deviceuniqueid] nvarchar(100) NULL,
  [tz_offset] int NOT NULL, [tz_name] nvarchar(100) NULL, [software_version] nvarchar(50) NULL,
  [software_version_url] nvarchar(500) NULL, [software_check_date] datetime NULL, [software_installed_date] datetime NULL,
  [is_forced_install] bit NOT NULL DEFAULT 0, [is_showexit_btn] bit NOT NULL DEFAULT 0, [is_update_available] bit NOT NULL DEFAULT 0,
  [lastsync_date] datetime NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblLocations] ([location_id] int NOT NULL PRIMARY KEY, [location_guid] uniqueidentifier NOT NULL, [client_id] int NULL,
  [location_name] nvarchar(100) NULL, [gps_latitude] decimal(9,6) NOT NULL DEFAULT 0, [gps_longitude] decimal(9,6) NOT NULL DEFAULT 0,
  [gps_perimeter] int NOT NULL DEFAULT 0, [hs_text] ntext NULL, [use_BREEAM] bit NOT NULL DEFAULT 0, [is_current] bit NOT NULL DEFAULT 0,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblLocationPPE] ([location_ppe_id] int NOT NULL PRIMARY KEY, [location_id] int NOT NULL, [location_guid] uniqueidentifier NULL,
  [ppe_id] int NOT NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblVersion] ([id] int NOT NULL PRIMARY KEY, [no] real NULL, [version_date] datetime NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblUsers] ([user_guid] uniqueidentifier NOT NULL PRIMARY KEY, [client_id] int NOT NULL, [supplier_guid] uniqueidentifier NOT NULL,
  [user_type_id] int NOT NULL, [first_name] nvarchar(100) NULL, [last_name] nvarchar(100) NULL, [mobile] nvarchar(50) NULL,
  [is_offline] bit NOT NULL DEFAULT 0,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblUserPPE] ([user_ppe_guid] uniqueidentifier NOT NULL PRIMARY KEY, [user_guid] uniqueidentifier NOT NULL,
  [location_id] int NOT NULL, [ppe_id] int NOT NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblFingerPrints] ([fingerprint_guid] uniqueidentifier NOT NULL PRIMARY KEY, [user_guid] uniqueidentifier NOT NULL,
  [fingerprint_template] image NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblSuppliers] ([supplier_guid] uniqueidentifier NOT NULL PRIMARY KEY, [client_id] int NOT NULL, [acceptance_date] datetime NULL,
  [supplier_name] nvarchar(100) NULL, [is_method_statement] bit NOT NULL DEFAULT 0, [is_risk_assessment] bit NOT NULL DEFAULT 0,
  [is_manager_reviewed] bit NOT NULL DEFAULT 0,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblSupplierTrades] ([sup_trade_guid] uniqueidentifier NOT NULL PRIMARY KEY, [trade_id] int NOT NULL,
  [supplier_guid] uniqueidentifier NOT NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblUserLocations] ([user_location_guid] uniqueidentifier NOT NULL PRIMARY KEY, [location_id] int NOT NULL,
  [user_guid] uniqueidentifier NOT NULL, [is_jobsafety] bit NOT NULL DEFAULT 0, [is_inducted] bit NOT NULL DEFAULT 0,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblTimes] ([time_guid] uniqueidentifier NOT NULL PRIMARY KEY, [location_id] int NOT NULL, [supplier_guid] uniqueidentifier NOT NULL,
  [user_guid] uniqueidentifier NOT NULL, [user_type_id] int NULL, [visit_type_id] int NULL, [device_id] int NULL,
  [login_date] datetime NOT NULL, [login_gps_longitude] decimal(9,6) NOT NULL DEFAULT 0, [login_gps_latitude] decimal(9,6) NOT NULL DEFAULT 0,
  [login_signature] image NULL, [logoff_date] datetime NULL, [logoff_gps_longitude] decimal(9,6) NOT NULL DEFAULT 0,
  [logoff_gps_latitude] decimal(9,6) NOT NULL DEFAULT 0, [logoff_signature] image NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblDeviceErrors] ([error_guid] uniqueidentifier NOT NULL PRIMARY KEY, [device_id] int NOT NULL,
  [exception_type] nvarchar(250) NULL, [error_message] ntext NULL, [exception_message] ntext NULL,
  [exception_innerexception] ntext NULL, [exception_stacktrace] ntext NULL, [creation_date] datetime NOT NULL DEFAULT (GETDATE()),
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblBREEAM] ([id] uniqueidentifier NOT NULL PRIMARY KEY, [user_guid] uniqueidentifier NULL, [journey_type_id] int NULL,
  [start_time] datetime NULL, [end_time] datetime NULL, [fuel_type_id] int NULL, [location_id] int NULL, [mileage] int NULL,
  [is_arrival] bit NOT NULL DEFAULT 0, [creation_date] datetime NOT NULL DEFAULT (GETDATE()),
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblEvacuation] ([evac_guid] uniqueidentifier NOT NULL PRIMARY KEY, [evac_type_id] int NOT NULL, [device_id] int NOT NULL,
  [location_id] int NOT NULL, [evac_date] datetime NULL, [evac_signature] image NULL, [user_guid] uniqueidentifier NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);

CREATE TABLE [tblEvacuationUsers] ([evac_user_guid] uniqueidentifier NOT NULL PRIMARY KEY, [evac_guid] uniqueidentifier NOT NULL,
  [user_guid] uniqueidentifier NOT NULL,
  [IsDirty] bit NOT NULL DEFAULT 0, [IsTombstone] bit NOT NULL DEFAULT 0, [_MetadataID] nvarchar(250) NULL);
