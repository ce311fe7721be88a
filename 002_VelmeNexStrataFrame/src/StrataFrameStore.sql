-- The StrataFrame design-time store: the tables of the Business Object Mapper's business objects
-- (DTEprojectsBO, DTEproject_itemsBO, DTEproject_item_exceptionsBO, DTEproject_computer_tieBO), of the
-- solution preferences (DTEPreferencesBO) and the Database Deployment Toolkit's meta-data the mapper
-- reads. Columns come from the business objects' CreateTableSchema and field lengths and from the
-- given SQL. Keys are integers the store fills on insert, and *_Version columns carry the row version.
-- Written for SQLite, which stands in for SQL Server here.

CREATE TABLE DTEprojects (
    proj_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    proj_name NVARCHAR(255) NOT NULL,
    proj_description TEXT,
    proj_language INT NOT NULL DEFAULT 0,
    proj_bodefaultdatabase NVARCHAR(255),
    proj_bodefaultnamespace NVARCHAR(255),
    proj_bodefaultschema NVARCHAR(255),
    proj_structuretypedefault INT NOT NULL DEFAULT 0,
    proj_connectionstring TEXT,
    proj_db2connstring TEXT,
    proj_oledbconnstring TEXT,
    proj_oracleconnstring TEXT,
    proj_Version INT NOT NULL DEFAULT 1
);

CREATE TABLE DTEproject_items (
    pitem_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    pitem_proj_pk INT NOT NULL REFERENCES DTEprojects (proj_pk) ON DELETE CASCADE,
    pitem_filename NVARCHAR(255),
    pitem_classname NVARCHAR(255),
    pitem_tablename NVARCHAR(255),
    pitem_tableschema NVARCHAR(255),
    pitem_database NVARCHAR(255),
    pitem_namespace NVARCHAR(255),
    pitem_structuretype INT NOT NULL DEFAULT 0,
    pitem_mdtablepk INT NOT NULL DEFAULT 0,
    pitem_sfdatabase NVARCHAR(255),
    pitem_sftable NVARCHAR(255),
    pitem_changedevents INT NOT NULL DEFAULT 0,
    pitem_changingevents INT NOT NULL DEFAULT 0,
    pitem_accessingevents INT NOT NULL DEFAULT 0,
    pitem_connstringoverride NVARCHAR(500),
    pitem_overridepk BIT NOT NULL DEFAULT 0,
    pitem_primarykeydefinition NVARCHAR(500),
    pitem_Version INT NOT NULL DEFAULT 1
);

CREATE TABLE DTEproject_item_exceptions (
    piex_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    piex_pitem_pk INT NOT NULL REFERENCES DTEproject_items (pitem_pk) ON DELETE CASCADE,
    piex_fieldname NVARCHAR(255),
    piex_datatype NVARCHAR(255),
    piex_customcode TEXT,
    piex_serialized BIT NOT NULL DEFAULT 0,
    piex_allownulls INT NOT NULL DEFAULT 0,
    piex_nullvalue NVARCHAR(500),
    piex_allowdeleted BIT NOT NULL DEFAULT 0,
    piex_trimoption INT NOT NULL DEFAULT 0,
    piex_readonly BIT NOT NULL DEFAULT 0,
    piex_createdescriptor BIT NOT NULL DEFAULT 0,
    piex_securitykey NVARCHAR(500),
    piex_FieldDescription TEXT,
    piex_FieldPropertyName NVARCHAR(512),
    piex_Version INT NOT NULL DEFAULT 1
);

CREATE TABLE DTEproject_computer_tie (
    pct_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    pct_proj_pk INT NOT NULL REFERENCES DTEprojects (proj_pk) ON DELETE CASCADE,
    pct_computername NVARCHAR(255),
    pct_fullprojectpath TEXT,
    pct_Version INT NOT NULL DEFAULT 1
);

CREATE TABLE DTEPreferences (
    pref_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    pref_SolutionName NVARCHAR(255) NOT NULL UNIQUE,
    pref_ApplicationTheme INT NOT NULL DEFAULT 0,
    pref_CustomThemeFullName NVARCHAR(500),
    pref_Db2ProviderName NVARCHAR(255),
    pref_ShowFullBOName BIT NOT NULL DEFAULT 0,
    pref_ShowFieldsInAlphaOrder BIT NOT NULL DEFAULT 0
);

CREATE TABLE DBEProfile (
    dbe_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    dbe_title NVARCHAR(255) NOT NULL,
    dbe_Category NVARCHAR(255)
);

CREATE TABLE DBEDatabases (
    db_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    db_dbe_pk INT NOT NULL REFERENCES DBEProfile (dbe_pk) ON DELETE CASCADE,
    db_name NVARCHAR(255) NOT NULL
);

CREATE TABLE DBETables (
    tbl_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    tbl_db_pk INT NOT NULL REFERENCES DBEDatabases (db_pk) ON DELETE CASCADE,
    tbl_name NVARCHAR(255) NOT NULL,
    tbl_schema NVARCHAR(255) NOT NULL DEFAULT 'dbo'
);

CREATE TABLE DBEFields (
    fld_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    fld_tbl_pk INT NOT NULL REFERENCES DBETables (tbl_pk) ON DELETE CASCADE,
    fld_name NVARCHAR(255) NOT NULL,
    fld_desc NVARCHAR(500),
    fld_comment TEXT,
    fld_type INT NOT NULL,
    fld_rank INT NOT NULL DEFAULT 0,
    fld_primarykey BIT NOT NULL DEFAULT 0,
    fld_size INT NOT NULL DEFAULT 0
);
