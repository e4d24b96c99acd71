-- =====================================================================================
-- dalvaTec.sql  --  schema and shipped rows of the store's local database dalvaTec.sdf
--
-- The program opens dalvaTec.sdf beside the executable. On this port that file is an SQLite
-- database reached through the SqlServerCe replacement (stubs/System.Data.SqlServerCe), and
-- the build creates it from this script when there is none:
--     sqlite3 dalvaTec.sdf < dalvaTec.sql
-- Plain SQL only: no sqlite3 dot-commands, no semicolons inside comments or strings.
--
-- Conventions
--   * Column types are SQL Server Compact type names (int, nvarchar(n), datetime, bit, float,
--     ntext). The replacement maps declared type names to .NET types (int -> Int32,
--     nvarchar/ntext -> String, datetime -> DateTime, bit -> Boolean, float -> Double), which
--     is what the VB code expects. Amounts are whole yen held in int: the code rounds every
--     tax and service amount with CInt before storing it.
--   * Business dates are int yyyyMMdd (BUSINESS_DAY, SUMMARY_DAY, LAST_UPDATE_DAY,
--     ACQUISITION_DATE) or int yyyyMM (TARGET_MONTH, BUSINESS_MONTH). Timestamps are
--     datetime, stored as 'yyyy-MM-dd HH:mm:ss' text.
--   * Every table has a PRIMARY KEY, because the program writes through a command builder
--     that derives UPDATE and DELETE from it (MsSqlCeDataBase.MsSqlCeDataBaseUpdate).
--     Only key columns are NOT NULL. Three tables whose natural key the code never shows
--     (DataDandW, DataExpenses, DataCustomerBottle) get a surrogate
--     ROW_ID INTEGER PRIMARY KEY, which SQLite fills itself when a row is inserted with NULL.
--   * Japanese column names are written exactly as the code uses them.
--
-- Left out on purpose
--   * MasterLineChannel, MasterLineCustomer, DataLinePointHistory, DataLineDeliveryMessage,
--     MasterDiscount and the columns DataUser.LINE_CHANNEL_ID, DataUser.SYSTEM_ADMIN and
--     DataLinePointHistory.MEMO: the schema upgrade (class SqlServerCeUpdate, run at start)
--     probes for each of them with a SELECT and creates or adds it when the probe fails.
--   * VersionTable: held by the head office only (always read with ONLINE_MODE 1).
--   * DataBudgetResults, MasterStaffPayment: head-office tables, read only by
--     ExcelOutput.Templates.vb Sample1 and Sample2, which nothing calls, and in no sync list.
-- =====================================================================================

BEGIN TRANSACTION;

CREATE TABLE DataUser (
    USER_ID          int           NOT NULL,   -- concatenated unquoted into WHERE USER_ID = n, also TERMINAL_NO
    CORP_CODE        int,
    SECTYPE_CODE     int,
    SECTION_CODE     int,
    HOST_IP          nvarchar(100),            -- NULL / '' / 'localhost' = use the local file
    USER_EXPIRED     datetime,                 -- CDate() without a null check (Menu.Load.vb:31), year 2999 = bought
    ACTION_MODE      int,                      -- 10 = shows the master/data download and upload menus
    FNC2             int,                      -- feature switches, compared with 0 without null checks
    FNC3             int,
    FNC4             int,
    FNC5             int,
    FNC6             int,
    FNC7             int,
    FNC9             int,                      -- > 0 = head-office terminal (register menus off)
    MAIL_TEXT        nvarchar(100),
    PASSWORD_TEXT    nvarchar(100),
    AGREE            bit,                      -- terms accepted, set to True by SystemAgree.vb:141
    -- LINE_CHANNEL_ID nvarchar(50) and SYSTEM_ADMIN int are added by SqlServerCeUpdate at start.
    PRIMARY KEY (USER_ID)
);

CREATE TABLE DataControl (
    CORP_CODE        int      NOT NULL,
    SECTYPE_CODE     int      NOT NULL,
    SECTION_CODE     int      NOT NULL,
    DATA_MODE        int      NOT NULL,   -- 0 = current business day, 1 = past-day mode
    BUSINESS_DAY     int,        -- yyyyMMdd
    PROCMODE         int,        -- 0 = closed, 1 = open
    SUMMARY_NO       int,
    SUMMARY_FLG      int,
    SUMMARY_TIME     datetime,
    CHECK_NO         int,        -- drC("CHECK_NO") += 1 (Account.SalesSave.vb:26)
    BUDGET_AMOUNT    int,
    CHANGE_AMOUNT    int,
    OPEN_TIME        datetime,
    CLOSE_TIME       datetime,
    BUSINESS_FLG     int,
    SEND_FLG         int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, DATA_MODE)
);

CREATE TABLE MasterPreset (
    CORP_CODE            int NOT NULL,
    SECTYPE_CODE         int NOT NULL,
    SECTION_CODE         int NOT NULL,
    SECTION_NAME         nvarchar(100),
    SECTION_ADD1         nvarchar(100),
    SECTION_ADD2         nvarchar(100),
    SECTION_ADD3         nvarchar(100),
    SECTION_TEL          nvarchar(50),
    MESSAGE1             nvarchar(100),
    MESSAGE2             nvarchar(100),
    MESSAGE3             nvarchar(100),
    MESSAGE4             nvarchar(100),
    MESSAGE5             nvarchar(100),
    RECEIPT_PRINTER      nvarchar(200),
    SERVICE_RATE         int,            -- percent, copied into Integer fields (TableIndicator.Drag.vb:145)
    CTAX_RATE            int,            -- percent (float also works)
    RTAX_RATE            int,            -- percent (float also works)
    ACCOUNT_MODE         int,            -- 1 = B-room, 2 = free checkout, other = keyboard
    AUTO_ADJUST_MODE     int,            -- 0..7 rounding mode, DBNull is replaced with 0 in memory
    AUTO_EXTEND_FLG      int,
    ASSUMED_HOURLY_WAGE  int,
    LAST_UPDATE_DAY      int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE)
);

-- The open check for one table on one business day. Its column set must stay IDENTICAL to
-- DataSalesHeader: rows are copied by column name in both directions (Account.SalesSave.vb:93 and
-- Account.CheckVoid.vb:99).
CREATE TABLE DataHeader (
    CORP_CODE                       int NOT NULL,
    SECTYPE_CODE                    int NOT NULL,
    SECTION_CODE                    int NOT NULL,
    BUSINESS_DAY                    int NOT NULL,
    TABLE_NO                        int NOT NULL,
    TERMINAL_NO                     int,
    SUMMARY_DAY                     int,
    CHECK_NO                        int,
    TABLE_NAME                      nvarchar(50),
    GUEST_NUMBER                    int,
    START_TIME                      datetime,
    DEPOSIT_AMOUNT                  int,
    DISCOUNT_PERCENT_CODE           int,
    DISCOUNT_PERCENT                int,
    DISCOUNT_PERCENT_AMOUNT         int,
    DISCOUNT_PERCENT_MEMO           nvarchar(100),
    DISCOUNT_AMOUNT_CODE            int,
    DISCOUNT_AMOUNT                 int,
    DISCOUNT_AMOUNT_MEMO            nvarchar(100),
    ADJUST_AMOUNT                   int,
    AUTO_ADJUST_AMOUNT              int,
    SUBTOTAL_AMOUNT                 int,
    SUBTOTAL_SERVICE_RATE           int,
    SUBTOTAL_SERVICE_TARGET_AMOUNT  int,
    SUBTOTAL_SERVICE_AMOUNT         int,
    SUBTOTAL_CTAX_RATE              int,
    SUBTOTAL_CTAX_TARGET_AMOUNT     int,
    SUBTOTAL_CTAX_AMOUNT            int,
    SUBTOTAL_RTAX_RATE              int,
    SUBTOTAL_RTAX_TARGET_AMOUNT     int,
    SUBTOTAL_RTAX_AMOUNT            int,
    TOTAL_AMOUNT                    int,
    PAYMENT1_FLG                    int,
    PAYMENT1_NAME                   nvarchar(50),
    PAYMENT1_AMOUNT                 int,
    PAYMENT1_CHANGE                 int,
    PAYMENT1_MEMO                   nvarchar(100),
    PAYMENT2_FLG                    int,
    PAYMENT2_NAME                   nvarchar(50),
    PAYMENT2_AMOUNT                 int,
    PAYMENT2_CHANGE                 int,
    PAYMENT2_MEMO                   nvarchar(100),
    PAYMENT3_FLG                    int,
    PAYMENT3_NAME                   nvarchar(50),
    PAYMENT3_AMOUNT                 int,
    PAYMENT3_CHANGE                 int,
    PAYMENT3_MEMO                   nvarchar(100),
    ACCOUNTS_CODE                   int,
    ACCOUNTS_DATE                   datetime,
    VOID_FLG                        int,
    VOID_CODE                       int,
    VOID_DATE                       datetime,
    VOID_MEMO                       nvarchar(100),
    REPRINT_COUNT                   int,
    MEMO_AREA                       nvarchar(400),
    STATE_FLG                       int,
    AUTO_EXTEND_FLG                 int,
    RESERVATION_NO                  int,
    RECEIPT_DATA                    ntext,         -- whole receipt print buffer, joined with tabs
    LAST_UPDATE_DAY                 int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO)
);

-- A closed check. It has the same columns as DataHeader, only the key differs.
CREATE TABLE DataSalesHeader (
    CORP_CODE                       int NOT NULL,
    SECTYPE_CODE                    int NOT NULL,
    SECTION_CODE                    int NOT NULL,
    BUSINESS_DAY                    int NOT NULL,
    TABLE_NO                        int,
    TERMINAL_NO                     int,
    SUMMARY_DAY                     int,
    CHECK_NO                        int NOT NULL,
    TABLE_NAME                      nvarchar(50),
    GUEST_NUMBER                    int,
    START_TIME                      datetime,
    DEPOSIT_AMOUNT                  int,
    DISCOUNT_PERCENT_CODE           int,
    DISCOUNT_PERCENT                int,
    DISCOUNT_PERCENT_AMOUNT         int,
    DISCOUNT_PERCENT_MEMO           nvarchar(100),
    DISCOUNT_AMOUNT_CODE            int,
    DISCOUNT_AMOUNT                 int,
    DISCOUNT_AMOUNT_MEMO            nvarchar(100),
    ADJUST_AMOUNT                   int,
    AUTO_ADJUST_AMOUNT              int,
    SUBTOTAL_AMOUNT                 int,
    SUBTOTAL_SERVICE_RATE           int,
    SUBTOTAL_SERVICE_TARGET_AMOUNT  int,
    SUBTOTAL_SERVICE_AMOUNT         int,
    SUBTOTAL_CTAX_RATE              int,
    SUBTOTAL_CTAX_TARGET_AMOUNT     int,
    SUBTOTAL_CTAX_AMOUNT            int,
    SUBTOTAL_RTAX_RATE              int,
    SUBTOTAL_RTAX_TARGET_AMOUNT     int,
    SUBTOTAL_RTAX_AMOUNT            int,
    TOTAL_AMOUNT                    int,
    PAYMENT1_FLG                    int,
    PAYMENT1_NAME                   nvarchar(50),
    PAYMENT1_AMOUNT                 int,
    PAYMENT1_CHANGE                 int,
    PAYMENT1_MEMO                   nvarchar(100),
    PAYMENT2_FLG                    int,
    PAYMENT2_NAME                   nvarchar(50),
    PAYMENT2_AMOUNT                 int,
    PAYMENT2_CHANGE                 int,
    PAYMENT2_MEMO                   nvarchar(100),
    PAYMENT3_FLG                    int,
    PAYMENT3_NAME                   nvarchar(50),
    PAYMENT3_AMOUNT                 int,
    PAYMENT3_CHANGE                 int,
    PAYMENT3_MEMO                   nvarchar(100),
    ACCOUNTS_CODE                   int,
    ACCOUNTS_DATE                   datetime,
    VOID_FLG                        int,
    VOID_CODE                       int,
    VOID_DATE                       datetime,
    VOID_MEMO                       nvarchar(100),
    REPRINT_COUNT                   int,
    MEMO_AREA                       nvarchar(400),
    STATE_FLG                       int,
    AUTO_EXTEND_FLG                 int,
    RESERVATION_NO                  int,
    RECEIPT_DATA                    ntext,
    LAST_UPDATE_DAY                 int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, CHECK_NO)
);

-- The order lines of the open check on one table. Its column set must stay IDENTICAL to
-- DataSalesDetails and DataReservationDetails.
CREATE TABLE DataDetails (
    CORP_CODE          int NOT NULL,
    SECTYPE_CODE       int NOT NULL,
    SECTION_CODE       int NOT NULL,
    BUSINESS_DAY       int NOT NULL,
    TABLE_NO           int NOT NULL,
    LINE_NO            int NOT NULL,    -- Rows.Count + 1 inside one table
    TERMINAL_NO        int,
    SUMMARY_DAY        int,
    CHECK_NO           int,
    PARENTS_FLG        int,
    MULTI_FLG          int,
    MULTI_CODE         int,             -- = MasterItem.ITEM_CODE
    MULTI_NAME         nvarchar(100),
    START_TIME         datetime,
    DEFAULT_MINUTE     int,
    UNNIT_PRICE        int,             -- (sic) spelled UNNIT in the code
    QUANTITY           float,           -- Double: 0.5 steps for half extensions
    AMOUNT             int,
    GUEST_CODE         int,             -- 1..89999 customer, >90000 walk-in
    GUEST_NAME         nvarchar(100),
    STAFF_CODE         int,
    STAFF_NAME         nvarchar(100),
    INCENTIVE_AMOUNT   int,
    POINT_RATE         float,
    ACTIVATION_FLG     int,
    PRINT_FLG          int,
    DISPLAY_KBN        int,
    SET_FLG            int,
    GROUP_NO           int,
    GROUP_UNNIT_PRICE  int,
    GROUP_QUANTITY     float,
    GROUP_AMOUNT       int,
    GROUP_FLG          int,
    VOID_FLG           int,
    SERVICE_TARGET     int,
    CTAX_TARGET        int,
    RTAX_TARGET        int,
    DISCOUNT_TARGET    int,
    TO_TARGET          int,
    LAST_UPDATE_DAY    int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, LINE_NO)
);

CREATE TABLE DataSalesDetails (
    CORP_CODE          int NOT NULL,
    SECTYPE_CODE       int NOT NULL,
    SECTION_CODE       int NOT NULL,
    BUSINESS_DAY       int NOT NULL,
    TABLE_NO           int,
    LINE_NO            int NOT NULL,
    TERMINAL_NO        int,
    SUMMARY_DAY        int,
    CHECK_NO           int NOT NULL,
    PARENTS_FLG        int,
    MULTI_FLG          int,
    MULTI_CODE         int,
    MULTI_NAME         nvarchar(100),
    START_TIME         datetime,
    DEFAULT_MINUTE     int,
    UNNIT_PRICE        int,
    QUANTITY           float,
    AMOUNT             int,
    GUEST_CODE         int,
    GUEST_NAME         nvarchar(100),
    STAFF_CODE         int,
    STAFF_NAME         nvarchar(100),
    INCENTIVE_AMOUNT   int,
    POINT_RATE         float,
    ACTIVATION_FLG     int,
    PRINT_FLG          int,
    DISPLAY_KBN        int,
    SET_FLG            int,
    GROUP_NO           int,
    GROUP_UNNIT_PRICE  int,
    GROUP_QUANTITY     float,
    GROUP_AMOUNT       int,
    GROUP_FLG          int,
    VOID_FLG           int,
    SERVICE_TARGET     int,
    CTAX_TARGET        int,
    RTAX_TARGET        int,
    DISCOUNT_TARGET    int,
    TO_TARGET          int,
    LAST_UPDATE_DAY    int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, CHECK_NO, LINE_NO)
);

CREATE TABLE DataReservation (
    CORP_CODE          int NOT NULL,
    SECTYPE_CODE       int NOT NULL,
    SECTION_CODE       int NOT NULL,
    BUSINESS_DAY       int NOT NULL,
    TABLE_NO           int NOT NULL,
    RESERVATION_NO     int NOT NULL,    -- random 11111111..99999999
    TABLE_NAME         nvarchar(50),
    RESERVATION_DATE   datetime,
    START_TIME         datetime,        -- 開始時間 (ReservationEntry Button6)
    END_TIME           datetime,        -- 終了時間 (Button5)
    BUDGET_AMOUNT      int,             -- 予算 (Button4)
    GUEST_CODE         int,
    GUEST_NAME         nvarchar(100),
    GUEST_NUMBER       int,
    CHILD_NUMBER       int,             -- 子供人数 (Button29)
    MULTI_CODE         int,
    MULTI_NAME         nvarchar(100),
    ZIP                nvarchar(50),
    ADDRESS            nvarchar(200),
    PHONE_NO           nvarchar(50),
    E_MAIL             nvarchar(100),
    MEMO               nvarchar(400),
    VISIT_DATE         datetime,
    CANCEL_DATE        datetime,
    LAST_UPDATE_DAY    int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, RESERVATION_NO)
);

-- The saved order lines of a reservation. CHECK_NO holds the RESERVATION_NO. The columns are
-- the same as DataDetails, because ds "DataDetails" is inserted here (ReservationEntry.Save.vb:231).
CREATE TABLE DataReservationDetails (
    CORP_CODE          int NOT NULL,
    SECTYPE_CODE       int NOT NULL,
    SECTION_CODE       int NOT NULL,
    BUSINESS_DAY       int NOT NULL,
    TABLE_NO           int NOT NULL,
    LINE_NO            int NOT NULL,
    TERMINAL_NO        int,
    SUMMARY_DAY        int,
    CHECK_NO           int NOT NULL,
    PARENTS_FLG        int,
    MULTI_FLG          int,
    MULTI_CODE         int,
    MULTI_NAME         nvarchar(100),
    START_TIME         datetime,
    DEFAULT_MINUTE     int,
    UNNIT_PRICE        int,
    QUANTITY           float,
    AMOUNT             int,
    GUEST_CODE         int,
    GUEST_NAME         nvarchar(100),
    STAFF_CODE         int,
    STAFF_NAME         nvarchar(100),
    INCENTIVE_AMOUNT   int,
    POINT_RATE         float,
    ACTIVATION_FLG     int,
    PRINT_FLG          int,
    DISPLAY_KBN        int,
    SET_FLG            int,
    GROUP_NO           int,
    GROUP_UNNIT_PRICE  int,
    GROUP_QUANTITY     float,
    GROUP_AMOUNT       int,
    GROUP_FLG          int,
    VOID_FLG           int,
    SERVICE_TARGET     int,
    CTAX_TARGET        int,
    RTAX_TARGET        int,
    DISCOUNT_TARGET    int,
    TO_TARGET          int,
    LAST_UPDATE_DAY    int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, CHECK_NO, LINE_NO)
);

-- One row per staff member per business day: attendance plus the daily back and sales totals.
CREATE TABLE DataStaffGrade (
    CORP_CODE                       int NOT NULL,
    SECTYPE_CODE                    int NOT NULL,
    SECTION_CODE                    int NOT NULL,
    BUSINESS_DAY                    int NOT NULL,
    STAFF_CODE                      int NOT NULL,
    STAFF_NAME                      nvarchar(100),
    STAFF_FLG                       int,
    USAGE_FEE                       int,
    DAILY_PAYMENT_FULL              int,
    DAILY_PAYMENT                   int,
    PENALTY                         int,
    ALLOWANCE                       int,
    MEMO                            nvarchar(400),
    POINT                           float,      -- = SUM(DataSalesDetails.POINT_RATE)
    SALES_AMOUNT                    int,
    COMPANION                       float,      -- = SUM(QUANTITY)
    COMPANION_BACK_AMOUNT           int,
    COMPANION_SALES_AMOUNT          int,
    NOMINATION                      float,      -- = SUM(QUANTITY)
    NOMINATION_BACK_AMOUNT          int,
    NOMINATION_SALES_AMOUNT         int,
    NOMINATION_INSIDE               float,      -- = SUM(QUANTITY)
    NOMINATION_INSIDE_BACK_AMOUNT   int,
    NOMINATION_INSIDE_SALES_AMOUNT  int,
    BOTTLE_BACK_AMOUNT              int,
    DRINK_BACK_AMOUNT               int,
    DRINK_COUNT                     float,      -- = SUM(QUANTITY)
    ORDER_BACK_AMOUNT               int,
    START_TIME                      datetime,
    END_TIME                        datetime,
    WORKING_TIME                    int,        -- minutes
    BREAK_TIME                      int,        -- minutes
    START_TIME_PLAN                 datetime,
    END_TIME_PLAN                   datetime,
    WORK_CONDITION                  int,        -- 0/1 off, 2 absent, 3 normal, 17 paid leave, ...
    SEND_FLG                        int,
    RECALCULATION                   int,
    LAST_UPDATE_DAY                 int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, STAFF_CODE)
);

CREATE TABLE DataSalesSummary (
    CORP_CODE                    int NOT NULL,
    SECTYPE_CODE                 int NOT NULL,
    SECTION_CODE                 int NOT NULL,
    BUSINESS_DAY                 int NOT NULL,
    SUMMARY_NO                   int NOT NULL,
    SUMMARY_FLG                  int NOT NULL,   -- 0 pre-open budget, 1 open, 2 inspection, 3 close
    PROCMODE                     int,
    CHECK_NO                     int,
    BUDGET_AMOUNT                int,
    OPEN_TIME                    datetime,
    CLOSE_TIME                   datetime,
    SUMMARY_TIME                 datetime,
    DISCOUNT_PERCENT_AMOUNT      int,
    DISCOUNT_PERCENT_AMOUNT_CNT  int,
    DISCOUNT_AMOUNT              int,
    DISCOUNT_AMOUNT_CNT          int,
    ACCOUNT_REC                  int,
    ACCOUNT_REC_CNT              int,
    ACCOUNT_REC_NUM              int,
    GUEST_NUM                    int,
    GUEST_PRICE                  int,
    SETS_NUM                     int,
    SETS_PRICE                   int,
    SALES_AMOUNT                 int,
    PAY_1 int,  PAY_1_CNT int,
    PAY_2 int,  PAY_2_CNT int,
    PAY_3 int,  PAY_3_CNT int,
    PAY_4 int,  PAY_4_CNT int,
    PAY_5 int,  PAY_5_CNT int,
    PAY_6 int,  PAY_6_CNT int,
    PAY_7 int,  PAY_7_CNT int,
    PAY_8 int,  PAY_8_CNT int,
    PAY_9 int,  PAY_9_CNT int,
    SERVICE_TARGET_AMOUNT        int,
    SERVICE_AMOUNT               int,
    CTAX_TARGET_AMOUNT           int,
    CTAX_AMOUNT                  int,
    RTAX_TARGET_AMOUNT           int,
    RTAX_AMOUNT                  int,
    PERCENT_COMPLETE             float,
    CHANGE_AMOUNT                int,
    CASH_AMOUNT                  int,
    CASH_10000 int, CASH_5000 int, CASH_2000 int, CASH_1000 int,
    CASH_500_ROLL int, CASH_500 int, CASH_100_ROLL int, CASH_100 int,
    CASH_50_ROLL int, CASH_50 int, CASH_10_ROLL int, CASH_10 int,
    CASH_5_ROLL int, CASH_5 int, CASH_1_ROLL int, CASH_1 int,
    BUSINESS_FLG                 int,
    SEND_FLG                     int,
    DEPOSIT_AMOUNT               int,
    WITHDRAWAL_AMOUNT            int,
    DAILY_PAYMENT_FULL           int,
    DAILY_PAYMENT                int,
    PERSONNEL_EXPENSE_RATIO      float,
    GOWORK_CNT                   int,
    GOWORK_CNT_OTHER             int,
    SUMMARY_DATA                 ntext,
    LAST_UPDATE_DAY              int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, SUMMARY_NO, SUMMARY_FLG)
);

-- Floor-plan controls (tables and decorations). CONTROL_ID is used as DataHeader.TABLE_NO.
CREATE TABLE DataIndicator (
    CORP_CODE       int NOT NULL,
    SECTYPE_CODE    int NOT NULL,
    SECTION_CODE    int NOT NULL,
    FLOOR_NO        int NOT NULL,
    CONTROL_ID      int NOT NULL,
    CONTROL_FLG     int,            -- 0 = table (seat), 1 = other control
    CONTROL_KIND    int,
    CONTROL_LABEL   nvarchar(50),
    CONTROL_TOP     int,
    CONTROL_LEFT    int,
    CONTROL_WIDTH   int,
    CONTROL_HEIGHT  int,
    SERVICE_RATE    int,            -- 0 = use MasterPreset.SERVICE_RATE
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, FLOOR_NO, CONTROL_ID)   -- FLOOR_NO in the key: GUESS
);

-- Cash deposits and withdrawals. Rows are written only by sync and by a form missing from
-- this source. Its natural key is unknown, so a surrogate key is used.
CREATE TABLE DataDandW (
    ROW_ID              INTEGER PRIMARY KEY,   -- surrogate (GUESS), SQLite fills it when NULL is inserted
    CORP_CODE           int,
    SECTYPE_CODE        int,
    SECTION_CODE        int,
    BUSINESS_DAY        int,
    DW_FLG              int,          -- 1 = deposit, 2 = withdrawal
    DW_VALUE            int,
    DESCRIPTION_CODE    int,
    MEMO                nvarchar(400),
    VOID_FLG            int,
    LAST_UPDATE_DAY     int
    -- MUST NOT contain DESCRIPTION_NAME or DESCRIPTION_AMOUNT: IncomeAndExpenses.vb adds
    -- them with Columns.Add to a clone of this table, and a duplicate would throw.
);

-- Monthly expenses. Natural key unknown, surrogate key as for DataDandW.
CREATE TABLE DataExpenses (
    ROW_ID              INTEGER PRIMARY KEY,   -- surrogate (GUESS)
    CORP_CODE           int,
    SECTYPE_CODE        int,
    SECTION_CODE        int,
    BUSINESS_MONTH      int,          -- yyyyMM
    DESCRIPTION_CODE    int,
    EXPENSES_VALUE      int,
    MEMO                nvarchar(400),
    LAST_UPDATE_DAY     int
    -- MUST NOT contain DESCRIPTION_NAME or DESCRIPTION_AMOUNT (same reason as DataDandW).
);

-- Bottles kept for customers. Natural key unknown, surrogate key.
CREATE TABLE DataCustomerBottle (
    ROW_ID              INTEGER PRIMARY KEY,   -- surrogate (GUESS)
    CORP_CODE           int,
    SECTYPE_CODE        int,
    SECTION_CODE        int,
    CUSTOMER_CODE       int,
    NECK_NAME           nvarchar(100),
    ITEM_NAME           nvarchar(100),
    RESIDUAL_QTY        float,        -- shown with format "#,0.0%"
    ACQUISITION_DATE    int,          -- yyyyMMdd (Mid(x,3,6) -> yy/MM/dd)
    LAST_UPDATE_DAY     int
);

-- Monthly attendance summary. It is built in memory by ModuleGlobalAttendance.SalaryCalculation.vb and .RewardCalculation.vb
-- and synced with the server. Key by analogy with DataStaffSalary (GUESS).
CREATE TABLE DataAttendance (
    CORP_CODE            int NOT NULL,
    SECTYPE_CODE         int NOT NULL,
    SECTION_CODE         int NOT NULL,
    TARGET_MONTH         int NOT NULL,   -- yyyyMM
    TARGET_PERIOD        int NOT NULL,
    STAFF_CODE           int NOT NULL,
    TARGET_START_DATE    datetime,
    TARGET_END_DATE      datetime,
    PAYMENT_DATE         datetime,
    STAFF_NAME           nvarchar(100),
    "支給サイクル"        int,
    "就業種別"            int,
    "大入手当"            int,
    "店舗使用料"          int,
    "罰金"                int,
    "仮払金"              int,
    "実勤務日数"          int,
    "実勤務時間"          int,
    "実休憩時間"          int,
    "実残業時間"          int,
    "実深夜残業時間"      int,
    "実休日出勤日数"      int,
    "実休日出勤時間"      int,
    "実休日出勤休憩時間"  int,
    "実休日深夜残業時間"  int,
    "実欠勤日数"          int,
    "実遅刻数"            int,
    "実早退数"            int,
    "実有給休暇"          int,
    "日払"                int,
    "全日払"              int,
    "同伴"                float,
    "本指名"              float,
    "場内指名"            float,
    "売上高"              int,
    "ポイント"            float,
    "ドリンクバック"      int,
    "ボトルバック"        int,
    "指名バック"          int,
    "その他バック"        int,
    LAST_UPDATE_DAY      int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, TARGET_MONTH, TARGET_PERIOD, STAFF_CODE)
);

CREATE TABLE DataStaffSalary (
    CORP_CODE            int NOT NULL,
    SECTYPE_CODE         int NOT NULL,
    SECTION_CODE         int NOT NULL,
    TARGET_MONTH         int NOT NULL,
    TARGET_PERIOD        int NOT NULL,
    STAFF_CODE           int NOT NULL,
    TARGET_START_DATE    datetime,
    TARGET_END_DATE      datetime,
    PAYMENT_DATE         datetime,
    STAFF_NAME           nvarchar(100),
    "支給サイクル"        int,
    "就業種別"            int,
    "始業時刻"            int,      -- HHmm, -1 = none
    "終業時刻"            int,      -- HHmm, -1 = none
    "就業時間"            int,      -- minutes
    "休憩時間"            int,      -- minutes
    "深夜残業開始時間"    int,      -- HHmm, -1 = none
    "時給単価"            int,
    "日給単価"            int,
    "時間外"              float,    -- multiplier, e.g. 1.25
    "休日出勤"            float,
    "深夜残業"            float,
    "休日深夜"            float,
    "基本給"              int,
    "役職手当"            int,
    "皆勤手当"            int,
    "住宅手当"            int,
    "家族手当"            int,
    "特別手当"            int,
    "その他手当"          int,
    "通勤課税"            int,
    "通勤非課税"          int,
    "健康保険"            int,
    "厚生年金"            int,
    "雇用保険"            int,
    "介護保険"            int,
    "住民税"              int,
    "その他控除"          int,
    "配偶者控除"          int,
    "扶養控除人数"        int,
    "所得税徴収"          int,
    "大入手当"            int,
    "その他増額"          int,
    "店舗使用料"          int,
    "罰金"                int,
    "仮払金"              int,
    "その他減額"          int,
    "所得税"              int,
    "実勤務日数"          int,
    "実勤務時間"          int,
    "実休憩時間"          int,
    "実残業時間"          int,
    "実深夜残業時間"      int,
    "実休日出勤日数"      int,
    "実休日出勤時間"      int,
    "実休日出勤休憩時間"  int,
    "実休日深夜残業時間"  int,
    "実欠勤日数"          int,
    "実遅刻数"            int,
    "実早退数"            int,
    "実有給休暇"          int,
    "実時間外金額"        int,
    "実休日出勤金額"      int,
    "支給合計"            int,
    "課税支給額"          int,
    "非課税支給額"        int,
    "課税対象額"          int,
    "控除合計"            int,
    "増額合計"            int,
    "減額合計"            int,
    "差引支給額"          int,
    LAST_UPDATE_DAY      int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, TARGET_MONTH, TARGET_PERIOD, STAFF_CODE)
);

CREATE TABLE DataHostessReward (
    CORP_CODE                 int NOT NULL,
    SECTYPE_CODE              int NOT NULL,
    SECTION_CODE              int NOT NULL,
    TARGET_MONTH              int NOT NULL,
    TARGET_PERIOD             int NOT NULL,
    STAFF_CODE                int NOT NULL,
    TARGET_START_DATE         datetime,
    TARGET_END_DATE           datetime,
    PAYMENT_DATE              datetime,
    STAFF_NAME                nvarchar(100),
    "支給サイクル"             int,
    "就業種別"                 int,
    "時給単価"                 int,
    HOSTESS_DEDUCTION         int,
    HOSTESS_DEDUCTION_AMOUNT  int,
    HOSTESS_TAX_RATE          float,     -- e.g. 10.21
    "同伴"                     float,
    "本指名"                   float,
    "場内指名"                 float,
    "売上高"                   int,
    "ポイント"                 float,
    "ドリンクバック"           int,
    "ボトルバック"             int,
    "指名バック"               int,
    "その他バック"             int,
    "基本給"                   int,
    "皆勤手当"                 int,
    "大入手当"                 int,
    "通勤課税"                 int,
    "通勤非課税"               int,
    "その他増額"               int,
    "店舗使用料"               int,
    "罰金"                     int,
    "仮払金"                   int,
    "その他減額"               int,
    "所得税"                   int,
    "実勤務日数"               int,
    "実勤務時間"               int,
    "実休憩時間"               int,
    "実欠勤日数"               int,
    "実遅刻数"                 int,
    "実早退数"                 int,
    "支給合計"                 int,
    "課税支給額"               int,
    "非課税支給額"             int,
    "課税対象額"               int,
    "ホステス控除"             int,
    "控除合計"                 int,
    "増額合計"                 int,
    "減額合計"                 int,
    "差引支給額"               int,
    LAST_UPDATE_DAY           int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, TARGET_MONTH, TARGET_PERIOD, STAFF_CODE)
);

CREATE TABLE MasterItem (
    CORP_CODE                 int NOT NULL,
    SECTYPE_CODE              int NOT NULL,
    SECTION_CODE              int NOT NULL,
    ITEM_CODE                 int NOT NULL,   -- row ITEM_CODE = 0 is the default walk-in set (CustomerSelectList.vb:238)
    ITEM_NAME                 nvarchar(100),
    RETRIEVAL_KEY             nvarchar(50),
    ITEM_FLG                  int,
    PRICE                     int,
    TIME_UNIT                 int,            -- minutes
    EXTENSION_PRICE           int,
    EXTENSION_TIME_UNIT       int,
    EXTENSION_PRICE_HALF      int,
    EXTENSION_TIME_UNIT_HALF  int,
    NEXT_CODE                 int,
    KITCHEN_PRINTER           nvarchar(200),
    KITCHEN_PRINT_SHEET       int,
    BACK_PRICE                int,
    POINT_RATE                float,
    DISPLAY_KBN               int,
    SET_FLG                   int,
    CATEGORY_CODE             int,
    CATEGORY_NAME             nvarchar(50),
    SUBSCRIPTION_CODE         int,
    FB_FLG                    int,            -- 10 food, 20, 30, 100 ...
    SERVICE_TARGET            int,
    CTAX_TARGET               int,
    RTAX_TARGET               int,
    DISCOUNT_TARGET           int,
    TO_TARGET                 int,
    LAST_UPDATE_DAY           int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, ITEM_CODE)
);

CREATE TABLE MasterCategory (
    CORP_CODE        int NOT NULL,
    SECTYPE_CODE     int NOT NULL,
    SECTION_CODE     int NOT NULL,
    CATEGORY_CODE    int NOT NULL,   -- GUESS (by analogy with MasterItem.CATEGORY_CODE)
    CATEGORY_NAME    nvarchar(50),   -- GUESS
    LAST_UPDATE_DAY  int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_CODE)
);

CREATE TABLE MasterCategoryPosition (
    CORP_CODE          int NOT NULL,
    SECTYPE_CODE       int NOT NULL,
    SECTION_CODE       int NOT NULL,
    CATEGORY_PAGE      int NOT NULL,
    CATEGORY_POSITION  int NOT NULL,
    CATEGORY_NAME      nvarchar(50),
    CATEGORY_NAME1     nvarchar(50),
    CATEGORY_NAME2     nvarchar(50),
    CATEGORY_NAME3     nvarchar(50),
    COLOR_A            int,
    COLOR_R            int,
    COLOR_G            int,
    COLOR_B            int,
    LAST_UPDATE_DAY    int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION)
);

CREATE TABLE MasterItemPosition (
    CORP_CODE          int NOT NULL,
    SECTYPE_CODE       int NOT NULL,
    SECTION_CODE       int NOT NULL,
    CATEGORY_PAGE      int NOT NULL,
    CATEGORY_POSITION  int NOT NULL,
    ITEM_POSITION      int NOT NULL,
    ITEM_CODE          int,
    ITEM_NAME          nvarchar(100),
    COLOR_A            int,
    COLOR_R            int,
    COLOR_G            int,
    COLOR_B            int,
    LAST_UPDATE_DAY    int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, ITEM_POSITION)
);

CREATE TABLE MasterCustomer (
    CORP_CODE          int NOT NULL,
    SECTYPE_CODE       int NOT NULL,
    SECTION_CODE       int NOT NULL,
    CUSTOMER_CODE      int NOT NULL,   -- row 0 = walk-in template ("ビジター"), must exist
    CUSTOMER_NAME      nvarchar(100),
    SUBSCRIPTION_CODE  int,
    ZIP                nvarchar(50),
    ADDRESS1           nvarchar(100),
    ADDRESS2           nvarchar(100),
    ADDRESS3           nvarchar(100),
    PHONE_NO1          nvarchar(50),
    E_MAIL             nvarchar(100),
    MEMO               nvarchar(400),
    LAST_UPDATE_DAY    int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE)
);

CREATE TABLE MasterSubscription (
    CORP_CODE          int NOT NULL,
    SECTYPE_CODE       int NOT NULL,
    SECTION_CODE       int NOT NULL,
    SUBSCRIPTION_CODE  int NOT NULL,
    SUBSCRIPTION_NAME  nvarchar(100),
    DISCOUNT_RATE      int,            -- percent
    LAST_UPDATE_DAY    int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, SUBSCRIPTION_CODE)
);

CREATE TABLE MasterDescription (
    CORP_CODE          int NOT NULL,
    SECTYPE_CODE       int NOT NULL,
    SECTION_CODE       int NOT NULL,
    DESCRIPTION_CODE   int NOT NULL,
    DESCRIPTION_NAME   nvarchar(100),
    LAST_UPDATE_DAY    int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, DESCRIPTION_CODE)
);

-- Filtered by CORP_CODE alone (and LAST_UPDATE_DAY for uploads): the business types are kept
-- per company. INDUSTRY_CODE/INDUSTRY_NAME are the columns IndustryMaster maintains.
CREATE TABLE MasterIndustry (
    CORP_CODE        int NOT NULL,
    INDUSTRY_CODE    int NOT NULL,
    INDUSTRY_NAME    nvarchar(100),
    SECTYPE_CODE     int,
    SECTION_CODE     int,
    LAST_UPDATE_DAY  int,
    PRIMARY KEY (CORP_CODE, INDUSTRY_CODE)
);

CREATE TABLE MasterStaff (
    CORP_CODE        int NOT NULL,
    SECTYPE_CODE     int NOT NULL,
    SECTION_CODE     int NOT NULL,
    STAFF_CODE       int NOT NULL,
    STAFF_NAME       nvarchar(100),
    STAFF_FLG        int,             -- 1 = cast/hostess, 2/3 = staff, 9 = retired
    EXT_DAY          datetime,        -- leaving date, NULL = active
    E_MAIL           nvarchar(100),
    USAGE_FEE        int,
    BACK_07          int,             -- used only by ExcelOutput.Templates.vb:170
    LAST_UPDATE_DAY  int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, STAFF_CODE)
);

CREATE TABLE MasterStaffSalary (
    CORP_CODE            int NOT NULL,
    SECTYPE_CODE         int NOT NULL,
    SECTION_CODE         int NOT NULL,
    STAFF_CODE           int NOT NULL,
    STAFF_NAME           nvarchar(100),
    "支給サイクル"        int,
    "就業種別"            int,
    "始業時刻"            int,
    "終業時刻"            int,
    "就業時間"            int,
    "休憩時間"            int,
    "深夜残業開始時間"    int,
    "時給単価"            int,
    "日給単価"            int,
    "時間外"              float,
    "休日出勤"            float,
    "深夜残業"            float,
    "休日深夜"            float,
    "基本給"              int,
    "役職手当"            int,
    "皆勤手当"            int,
    "住宅手当"            int,
    "家族手当"            int,
    "特別手当"            int,
    "その他手当"          int,
    "通勤課税"            int,
    "通勤非課税"          int,
    "健康保険"            int,
    "厚生年金"            int,
    "雇用保険"            int,
    "介護保険"            int,
    "住民税"              int,
    "その他控除"          int,
    "配偶者控除"          int,
    "扶養控除人数"        int,
    "所得税徴収"          int,
    LAST_UPDATE_DAY      int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, STAFF_CODE)
);

CREATE TABLE MasterHostessReward (
    CORP_CODE                 int NOT NULL,
    SECTYPE_CODE              int NOT NULL,
    SECTION_CODE              int NOT NULL,
    STAFF_CODE                int NOT NULL,
    STAFF_NAME                nvarchar(100),
    "支給サイクル"             int,
    "就業種別"                 int,
    "時給単価"                 int,
    HOSTESS_DEDUCTION         int,
    HOSTESS_DEDUCTION_AMOUNT  int,
    HOSTESS_TAX_RATE          float,
    LAST_UPDATE_DAY           int,
    PRIMARY KEY (CORP_CODE, SECTYPE_CODE, SECTION_CODE, STAFF_CODE)
);

-- =====================================================================================
-- Shipped rows: one store (CORP_CODE 1, SECTYPE_CODE 1, SECTION_CODE 1)
-- =====================================================================================

-- The terminal's user row: a store terminal (FNC9 0, the other switches on), ACTION_MODE 0,
-- local database (HOST_IP ''), a trial whose period has already ended, terms not yet agreed.
INSERT INTO DataUser
    (USER_ID, CORP_CODE, SECTYPE_CODE, SECTION_CODE, HOST_IP, USER_EXPIRED, ACTION_MODE,
     FNC2, FNC3, FNC4, FNC5, FNC6, FNC7, FNC9, MAIL_TEXT, PASSWORD_TEXT, AGREE)
VALUES
    (1, 1, 1, 1, '', '2026-08-31 00:00:00', 0,
     1, 1, 1, 1, 1, 1, 0, '', '', 0);

-- Today's business-day row (DATA_MODE 0), store closed (PROCMODE 0). SectionOpen sets the
-- day, the times and the counters when the store is opened.
INSERT INTO DataControl
    (CORP_CODE, SECTYPE_CODE, SECTION_CODE, DATA_MODE, BUSINESS_DAY, PROCMODE,
     SUMMARY_NO, SUMMARY_FLG, SUMMARY_TIME, CHECK_NO, BUDGET_AMOUNT, CHANGE_AMOUNT,
     OPEN_TIME, CLOSE_TIME, BUSINESS_FLG, SEND_FLG)
VALUES
    (1, 1, 1, 0, 20261214, 0,
     0, 0, NULL, 0, 0, 0,
     NULL, NULL, 0, 0);

-- Store settings. Receipt lines hold at most 38 bytes (Shift-JIS), so the texts are short.
INSERT INTO MasterPreset
    (CORP_CODE, SECTYPE_CODE, SECTION_CODE, SECTION_NAME, SECTION_ADD1, SECTION_ADD2,
     SECTION_ADD3, SECTION_TEL, MESSAGE1, MESSAGE2, MESSAGE3, MESSAGE4, MESSAGE5,
     RECEIPT_PRINTER, SERVICE_RATE, CTAX_RATE, RTAX_RATE, ACCOUNT_MODE, AUTO_ADJUST_MODE,
     AUTO_EXTEND_FLG, ASSUMED_HOURLY_WAGE, LAST_UPDATE_DAY)
VALUES
    (1, 1, 1, 'dalvaTecサンプル店', '東京都千代田区1-1-1', '',
     '', '03-0000-0000', 'ご来店ありがとうございました', 'またのお越しをお待ちしております', '', '', '',
     'dalvaTec_Receipt', 10, 10, 8, 1, 0,
     0, 1000, 20261214);

-- Walk-in template: unnamed guests are named CUSTOMER_NAME plus a number ("ビジター1", ...)
-- and the floor list looks for "ビジター" (ModuleGlobalAccount.vb CustomerAdd,
-- TableIndicator.List.vb). CustomerSelectList registers no walk-ins without this row.
INSERT INTO MasterCustomer
    (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE, CUSTOMER_NAME, SUBSCRIPTION_CODE,
     ZIP, ADDRESS1, ADDRESS2, ADDRESS3, PHONE_NO1, E_MAIL, MEMO, LAST_UPDATE_DAY)
VALUES
    (1, 1, 1, 0, 'ビジター', 0,
     '', '', '', '', '', '', '', 20261214);

-- Default set for guests when no set is chosen (CustomerSelectList reads ITEM_CODE 0 and
-- registers nobody without it). A per-guest set line (DISPLAY_KBN 1, SET_FLG 1) of 60
-- minutes. EXTENSION_PRICE 0 turns extensions off, KITCHEN_PRINT_SHEET 0 prints no kitchen
-- slip. Every number is non-NULL because CustomerAdd multiplies and compares them.
INSERT INTO MasterItem
    (CORP_CODE, SECTYPE_CODE, SECTION_CODE, ITEM_CODE, ITEM_NAME, RETRIEVAL_KEY, ITEM_FLG,
     PRICE, TIME_UNIT, EXTENSION_PRICE, EXTENSION_TIME_UNIT, EXTENSION_PRICE_HALF,
     EXTENSION_TIME_UNIT_HALF, NEXT_CODE, KITCHEN_PRINTER, KITCHEN_PRINT_SHEET, BACK_PRICE,
     POINT_RATE, DISPLAY_KBN, SET_FLG, CATEGORY_CODE, CATEGORY_NAME, SUBSCRIPTION_CODE, FB_FLG,
     SERVICE_TARGET, CTAX_TARGET, RTAX_TARGET, DISCOUNT_TARGET, TO_TARGET, LAST_UPDATE_DAY)
VALUES
    (1, 1, 1, 0, 'セット', '', 0,
     3000, 60, 0, 60, 0,
     30, 0, '', 0, 0,
     0, 1, 1, 0, '', 0, 100,
     1, 1, 0, 1, 0, 20261214);

COMMIT;
