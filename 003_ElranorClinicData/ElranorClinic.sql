-- Clinic database schema (SQL Server): the tables and columns that the service, its libraries and the EF6 entities use.

-- Tables of the EF6 entities (AppContext), typed as the entity classes map them.
CREATE TABLE [dbo].[Customers] (
 [CustID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustFileTime] time(0), [Weight] decimal(5,2), [CustFileDate] date,
 [CustDr] int, [GLN] nvarchar(50)
);
CREATE TABLE [dbo].[CustomerNote] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [UserName] nvarchar(255), [Disabled] bit, [Titile] nvarchar(255),
 [Comment] nvarchar(max), [CustID] int, [CustName] nvarchar(255), [DateTime] datetime
);
CREATE TABLE [dbo].[Glasses] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [SphereLN] nvarchar(255), [SphereRN] nvarchar(255),
 [CylindreLN] nvarchar(255), [CylindreRN] nvarchar(255), [AxisLN] nvarchar(255), [AxisRN] nvarchar(255),
 [SphereLF] nvarchar(255), [SphereRF] nvarchar(255), [CylindreLF] nvarchar(255), [CylindreRF] nvarchar(255),
 [AxisLF] nvarchar(255), [AxisRF] nvarchar(255), [IPDN] nvarchar(255), [IPDF] nvarchar(255), [Note] nvarchar(max),
 [DateTime] datetime, [UserName] nvarchar(255), [DrName] nvarchar(255), [PatID] int, [VACCLN] nvarchar(255),
 [VACCRN] nvarchar(255), [VACCLF] nvarchar(255), [VACCRF] nvarchar(255), [VACSLN] nvarchar(255),
 [VACSRN] nvarchar(255), [VACSLF] nvarchar(255), [VACSRF] nvarchar(255)
);
CREATE TABLE [dbo].[GrowthChart] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [DateTime] datetime, [PatID] int, [PatName] nvarchar(255), [DrID] int,
 [DrName] nvarchar(255), [InputType] nvarchar(255), [Comment] nvarchar(max), [LocationX] int, [LocationY] int,
 [UserName] nvarchar(255)
);
CREATE TABLE [dbo].[AdmissionDischarge] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [SourceReferralType] int, [SourceReferralOtherTxt] nvarchar(255),
 [InternalTxt] nvarchar(255), [AdmissionDateTime] datetime, [PatientConditionType] int, [Secretariats] nvarchar(255),
 [TreatmentEligibility] nvarchar(255), [ReceiptNo] nvarchar(255), [EntryDate] date, [ICDNo] nvarchar(255),
 [ProvisionalDiagnosis] nvarchar(255), [FinalDiagnosis] nvarchar(255), [OtherDiagnosis] nvarchar(255),
 [SurgicalOperation] nvarchar(255), [AnesthesiaType] int, [AnesthesiaTxt] nvarchar(255), [DischargeDateTime] datetime,
 [DischargeConditionType] int, [DischargeConditionTxt] nvarchar(255), [DrName] nvarchar(255), [DrID] int,
 [ConsultantName] nvarchar(255), [PatID] int, [PatName] nvarchar(255), [DateTime] datetime, [UserName] nvarchar(255)
);
CREATE TABLE [dbo].[MedicalEmpExamination] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [DateTime] datetime, [UserID] int, [DrName] nvarchar(255), [PatID] int,
 [PatName] nvarchar(255), [Data] nvarchar(max), [NotMedicallyfitEnb] bit, [NotMedicallyfitCause] nvarchar(max),
 [AgainstSchizophrenia] nvarchar(max), [AgainstSchizophreniaDate] date, [AgainstSchizophreniaDone] bit,
 [AgainstTyphoid] nvarchar(max), [AgainstTyphoidDate] date, [AgainstTyphoidDone] bit, [HideMedicalSector] bit,
 [Other] nvarchar(max), [SampleLaboratory] nvarchar(255), [SampleXRay] nvarchar(255), [SampleDate] datetime
);
CREATE TABLE [dbo].[MedicalReferral] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [TType] nvarchar(255), [Cause] nvarchar(255), [PatID] int,
 [Partner1Name] nvarchar(255), [Partner1Nat] nvarchar(255), [Partner1ID] nvarchar(255), [Partner1Mobile] nvarchar(255),
 [Partner2Name] nvarchar(255), [Partner2Nat] nvarchar(255), [Partner2ID] nvarchar(255), [Partner2Mobile] nvarchar(255),
 [DrID] int, [HistoryResult] nvarchar(max), [Treatment] nvarchar(max), [ToSection] nvarchar(255),
 [ToName] nvarchar(255), [Catagory] nvarchar(max), [Diagnosis] nvarchar(max), [ICD10] nvarchar(max), [Date] date,
 [Time] time(0), [UserName] nvarchar(255), [ManagerDr] nvarchar(255), [PatName] nvarchar(max),
 [NoteType] nvarchar(max), [NoteCause] nvarchar(max), [Note] nvarchar(max), [IsInternal] bit,
 [InternalDrName] nvarchar(255)
);
CREATE TABLE [dbo].[MedicRep] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [PatID] int, [PatName] nvarchar(255), [Date] date, [time] time(0),
 [User] nvarchar(255), [Destination] nvarchar(255), [Descryption] nvarchar(max), [Needed] nvarchar(max),
 [Dr] nvarchar(255), [ManagDr] nvarchar(255), [FinalAproval] nvarchar(max), [Gender] nvarchar(255),
 [Nat] nvarchar(255), [Birthday] date, [Job] nvarchar(255), [JobSource] nvarchar(255), [VisitDate] date,
 [EntreDate] date, [ExitDate] date, [CB1] bit, [CB2] bit, [CB3] bit, [CB4] bit, [CB5] bit, [CB6] bit, [CB7] bit,
 [CB8] bit, [CB9] bit, [CB10] bit, [CB11] bit, [CB12] bit, [VecationSDate] date, [VecationEDate] date,
 [VecationDurationW] nvarchar(255), [VecationDurationN] nchar(10), [FinalRepDate] date, [FinalRepUser] nvarchar(255),
 [FinalRepManager] nvarchar(255), [Txt1] nvarchar(255), [Txt2] nvarchar(255), [Txt3] nvarchar(255),
 [Txt4] nvarchar(255), [Txt5] nvarchar(255), [Txt6] nvarchar(max), [Txt7] nvarchar(max), [Txt8] nvarchar(max),
 [Txt9] nvarchar(max), [Txt10] nvarchar(max), [ReferralNo] nvarchar(255), [ReferralDate] date, [D1] date, [D2] date,
 [D3] date, [D4] date, [D5] date, [ISWrittenFinal] bit
);
CREATE TABLE [dbo].[CustomReport] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [TypeID] int, [PatID] int, [PatName] nvarchar(max),
 [UserName] nvarchar(255), [Date] date, [Time] time(0), [DrID] int, [DrName] nvarchar(255), [Info] nvarchar(max)
);
CREATE TABLE [dbo].[OccupationalExam] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [DateTime] datetime, [CustID] int, [PhysicianData] nvarchar(max),
 [XRayData] nvarchar(max), [LabData] nvarchar(max), [Divison] nvarchar(255), [PhysicianName] nvarchar(255),
 [Comment] nvarchar(max)
);
CREATE TABLE [dbo].[ThtEvents] (
 [Id] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Date] date, [Time] time(0), [User] nvarchar(255),
 [TthCode] nvarchar(max), [TthPro] nvarchar(max), [TthTreat] nvarchar(max), [PatId] int, [PatName] nvarchar(255),
 [URTthCode] nvarchar(255), [ULTthCode] nvarchar(255), [LRTthCode] nvarchar(255), [LLTthCode] nvarchar(255),
 [LastModfiyUser] nvarchar(255), [LastModifyDateTime] datetime, [TthMC] nvarchar(max),
 [TthMedicalDiagnosis] nvarchar(max)
);
CREATE TABLE [dbo].[Prescription] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Date] date, [Time] time(0), [PatID] int, [PatName] nvarchar(255),
 [User] nvarchar(255), [PresNote] nvarchar(max), [EditedUserName] nvarchar(255), [BirthdayStr] nvarchar(255),
 [SetAsFavorite] bit, [FavoriteNote] nvarchar(max), [Invoiced] bit
);
CREATE TABLE [dbo].[PrescriptionMedic] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Date] date, [Time] time(0), [PresID] int, [User] nvarchar(max),
 [Code] nvarchar(255), [SourceCode] nvarchar(255), [Name] nvarchar(max), [ScientificName] nvarchar(255),
 [Price] decimal(18,2), [Amount] nvarchar(255), [Note] nvarchar(max), [Count] decimal(18,2),
 [InsuranceApprovalType] nvarchar(4), [InsuranceApprovalID] int, [Duration] nvarchar(255), [Unit] nvarchar(50),
 [Frequency] nvarchar(50)
);
CREATE TABLE [dbo].[VisitAnalysesData] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [PatID] int, [PatName] nvarchar(max), [RegDate] date, [RegTime] time(0),
 [RegUserName] nvarchar(max), [ReqNote] nvarchar(max), [ResultTakenEnb] bit, [ResultNote] nvarchar(max),
 [Data] nvarchar(max), [Type] nvarchar(50), [TheSample] nvarchar(max), [SadatTaken] nvarchar(max),
 [DrManager] nvarchar(max), [OutLab] nvarchar(max), [OrderID] int, [LastEditUser] nvarchar(255)
);
CREATE TABLE [dbo].[VisitAnalysesResult] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [VisitAnalysesID] int, [Code] nvarchar(max), [Data] nvarchar(max),
 [LastResult] nvarchar(max), [IsHide] bit, [Date] date, [Time] time(0), [UserName] nvarchar(max), [Name] nvarchar(max),
 [Parent] nvarchar(max), [RV] nvarchar(max), [Unit] nvarchar(max), [WorkCode] nvarchar(max), [ImageIndex] tinyint,
 [PropertyGroup] nvarchar(max), [OrderID] int, [Sort] int
);
CREATE TABLE [dbo].[VisitList] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(max), [LatinName] nvarchar(max), [Note] nvarchar(max),
 [Icon] image, [Specialization] nvarchar(max), [Disabled] bit, [PaintingImage] image, [PaintingImageMode] int,
 [PaintingImageFontSize] int
);
CREATE TABLE [dbo].[VisitType] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(max), [NameLatin] nvarchar(max), [SpecializationID] int,
 [ParentID] int, [Note] nvarchar(max), [DefaultData] nvarchar(max), [IsDisabled] bit, [IsDirection] bit,
 [IsForced] bit, [IsMultiLine] bit, [IsPreventUserFromEdit] bit, [IsClearOldData] bit, [IsDisabledNoteTemplte] bit,
 [IsDisabledOldDataAsSource] bit, [Icon] image, [Sort] int
);
CREATE TABLE [dbo].[VisitData] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Number] int, [Date] date, [Time] time(0), [UserName] nvarchar(max),
 [CustID] int, [CustName] nvarchar(max), [Note] nvarchar(max), [LastDateEdit] datetime,
 [LastDateUserName] nvarchar(max), [SpecializationID] int, [DrID] int, [DrName] nvarchar(max)
);
CREATE TABLE [dbo].[VisitInput] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [VisitID] int, [VisitTypeID] int, [Txt] nvarchar(max)
);
CREATE TABLE [dbo].[CustomerHealthEvents] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [PatID] int, [PatName] nvarchar(50), [HealthStatuOtherID] int,
 [HealthStatuOtherName] nvarchar(50), [Deatials] nvarchar(max), [Note] nvarchar(max), [Date] date, [Time] time(0),
 [User] nvarchar(50)
);
CREATE TABLE [dbo].[HealthStatOtherType] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Caption] nvarchar(50), [Specialization] nvarchar(50),
 [DefalutValue] nvarchar(50), [Image] image
);
CREATE TABLE [dbo].[HealthStatType] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(max), [LatinName] nvarchar(max)
);
CREATE TABLE [dbo].[Appointments] (
 [UniqueID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Type] int, [StartDate] smalldatetime, [EndDate] smalldatetime,
 [AllDay] bit, [Subject] nvarchar(max), [Location] nvarchar(255), [Description] nvarchar(max), [Status] int,
 [Label] int, [ResourceID] int, [ResourceIDs] nvarchar(max), [ReminderInfo] nvarchar(max),
 [RecurrenceInfo] nvarchar(max), [CutName] nvarchar(max), [CustID] int, [DrName] nvarchar(max),
 [CustPhone] nvarchar(255), [CustReminderSmsEnab] bit, [CustReminderSms1] bit, [CustReminderSms2] bit,
 [UserName] nvarchar(255), [OutApp] bit, [OutAppString] nvarchar(255), [RecordingDate] datetime,
 [CustIDXtra] nvarchar(max), [CustGender] nvarchar(255), [CustPhone2] nvarchar(255), [Priority] bit,
 [LastModfyedUser] nvarchar(255), [StatuName] nvarchar(max), [LabelName] nvarchar(max), [WorkTimeType] nvarchar(255),
 [confirmedBit] int, [confirmedUser] nvarchar(255), [confirmedDate] datetime, [LastModfyedUserLabel] nvarchar(max),
 [AutoMoveCount] int, [AutoMoveDone] bit, [CustResource] nvarchar(100), [WorkID] nvarchar(255)
);
CREATE TABLE [dbo].[AppType] (
 [AppTypeID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppTypeTxt] nvarchar(max), [AppTypeColor] int,
 [Type] nvarchar(50)
);
CREATE TABLE [dbo].[AppStat] (
 [AppStatID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppStatTxt] nvarchar(max), [AppStatColor] int
);
CREATE TABLE [dbo].[AppointmentsCheckList] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustID] int, [DateTime] datetime, [Note] nvarchar(max),
 [SpecialtieID] int, [Done] bit, [UserName] nvarchar(255), [Number] int, [AppID] int
);
CREATE TABLE [dbo].[AppointmentNote] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Title] nvarchar(50), [Descryption] nvarchar(max), [Date] date,
 [Time] datetime, [UserName] nvarchar(50)
);
CREATE TABLE [dbo].[AppWorkTimeType] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(50), [AppTypeColor] int, [IsFreeTime] bit
);
CREATE TABLE [dbo].[SequenceList] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Comment] nvarchar(max), [NetWorkPath] nvarchar(max),
 [LastEditDate] datetime, [DeviceName] nvarchar(max), [SequanceNote] nvarchar(max)
);
CREATE TABLE [dbo].[AppointmentsWatting] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [PatName] nvarchar(255), [PatID] int, [DrName] nvarchar(255),
 [PatOust] bit, [DrID] int, [Clinic] nvarchar(255), [RegUser] nvarchar(255), [RegDate] datetime, [RegTime] time(0),
 [EntredEnab] bit, [Note] nvarchar(max), [Order] int, [Type] nvarchar(255), [AppointmentID] int, [CallPatientEnab] bit,
 [CallPatientDateTime] datetime, [CallPatientExecuted] bit, [EntredTime] time(0), [FinishTime] time(0),
 [FinishDateTime] datetime, [EntredDateTime] datetime, [WaitingMinutes] int, [WaitingTxt] nvarchar(255),
 [Code] nvarchar(50)
);
CREATE TABLE [dbo].[AppWaitType] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(50), [Sound] nvarchar(max), [Color] int, [Color2] int,
 [Type] nvarchar(50), [SequanceCode] nvarchar(50)
);
CREATE TABLE [dbo].[A1_Categorys] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(max), [Parent] nvarchar(max), [IsService] bit,
 [Code] nvarchar(max), [IsAnalyses] bit, [CodeLink] nvarchar(max), [IsInsurance] bit, [IsDrug] bit,
 [RootParent] nvarchar(max), [IsHidePrush] bit, [IsHideSell] bit, [Sort] int, [Specialties] nvarchar(max),
 [ShowCashEvenInsurance] bit
);
CREATE TABLE [dbo].[A1_Works] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Code] nvarchar(255), [Name] nvarchar(max), [Group] nvarchar(max),
 [GroupCode] nvarchar(max), [LowerPrice] decimal(18,2), [UpperPrice] decimal(18,2), [OriginalCost] decimal(18,2),
 [OriginalOriginalCost] decimal(18,2), [CustCost] decimal(18,2), [InsureanceDisc] int, [Unit] nvarchar(50),
 [LocalBarCode] nvarchar(255), [SourceBarCode] nvarchar(255), [Source_Copmany] nvarchar(max), [IsExpiredDate] bit,
 [DefaultCountBuy] decimal(18,2), [DefaultCountVendor] decimal(18,2), [DefaultDicount] decimal(18,2),
 [DefaultDicountMoney] decimal(18,2), [DefaultDicountMoneyEnb] bit, [IsService] bit, [CountInStore] decimal(18,2),
 [LowerCountStore] decimal(18,2), [UpperCountStore] decimal(18,2), [Price] decimal(18,2), [SendSmsForLowCount] bit,
 [Disabled] bit, [IsHidePrush] bit, [IsHideSell] bit, [IsHideStore] bit, [Number] int, [IsDisableDiscout] bit,
 [IsDisableDiscoutExpetedUsers] nvarchar(max), [IsLocalProductEnb] bit, [IsLocalProductWorks] nvarchar(max),
 [Note] nvarchar(max), [IsDisableFractures] bit, [IsAnalysesEnb] bit, [IsAnalysesDataSource] nvarchar(max),
 [IsAnalysesRefranceValue] nvarchar(max), [IsInsurance] bit, [IsCustomPrice] bit, [IsAnalysesCustomProEnb] bit,
 [IsAnalysesCustomProValue] nvarchar(max), [IsDrug] bit, [DrugForm] nvarchar(max), [DrugComposition] nvarchar(max),
 [DrugUsedFor] nvarchar(max), [DrugManufacturer] nvarchar(max), [DrugDose] nvarchar(max),
 [DrugMechanism] nvarchar(max), [DrugSideEffects] nvarchar(max), [DrugWarning] nvarchar(max),
 [DrugRadyNote] nvarchar(max), [DrugOtherInfo] nvarchar(max), [IsXray] bit, [IsAnalysesDefaultValue] nvarchar(max),
 [IsAnalysesSingleInput] bit, [MinCharge] decimal(18,2), [IsDentalLab] bit, [ICD10] nvarchar(255),
 [IsInsuranceNeedApproved] bit, [CountInBox] int, [ShowCashEvenInsurance] bit, [DrugSeverityDegree] int,
 [DrugIsMedSimilarity] bit, [StoreShelfCode] nvarchar(50)
);
CREATE TABLE [dbo].[A1_Works_CustomPrice] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [WorkCode] nvarchar(max), [SourceCode] nvarchar(max),
 [SourceType] nvarchar(50), [CustomCode] nvarchar(max), [CustomName] nvarchar(max), [Price] decimal(18,2)
);
CREATE TABLE [dbo].[A1_Works_CustomSourceCode] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [WorkID] int, [Code] nvarchar(255)
);
CREATE TABLE [dbo].[A1_WorksVAT] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [GroupWorkCode] nvarchar(max), [VATPer] decimal(18,2),
 [VarDescPer] decimal(18,2), [IsNotExemption] bit
);
CREATE TABLE [dbo].[A1_Bank] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(50), [Number] nvarchar(max), [Note] nvarchar(max),
 [IBAN] nvarchar(max), [IsATMBank] bit, [ConvertPercent] decimal(18,2), [ConvertMoney] decimal(18,2)
);
CREATE TABLE [dbo].[A1_BankTransiction] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [BankID] int, [TransictionDate] date, [Type] nvarchar(50),
 [Income] decimal(18,2), [OutCome] decimal(18,2), [Net] decimal(18,2), [For] nvarchar(max),
 [TransictionID] nvarchar(max), [Details] nvarchar(max), [Note] nvarchar(max), [User] nvarchar(max), [Date] date,
 [Time] time(0), [SourceName] nvarchar(50), [TakenID] int, [ExpensedEnb] bit, [ExpensedID] int, [SourceID] int,
 [SourceID2] int, [IsEndedDailyAcount] bit
);
CREATE TABLE [dbo].[A1_Expenses] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Date] date, [Time] time(0), [To] nvarchar(max), [Value] decimal(18,2),
 [Details] nvarchar(max), [Type] nvarchar(50), [Conver] nvarchar(max), [Bank] nvarchar(max), [Group] nvarchar(max),
 [Clinic] nvarchar(max), [User] nvarchar(max), [Accounting] nvarchar(max), [BankTranID] int,
 [PurchaseInvocesID] nvarchar(max), [SourceType] nvarchar(max), [SourceID] nvarchar(max), [InvoiceNum] nvarchar(max),
 [VATEnb] bit, [VATValue] decimal(18,2), [VATBefore] decimal(18,2), [VATPer] decimal(18,2),
 [VATNumberTo] nvarchar(255), [SalaryID] int
);
CREATE TABLE [dbo].[A1_ExpensesCatag] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(max), [Parent] nvarchar(max)
);
CREATE TABLE [dbo].[A1_ExpensesInvoices] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [ExpenseID] int, [SourceType] nvarchar(50), [SourceID] nvarchar(255),
 [SourceInvoiceID] nvarchar(255), [Value] decimal(18,2)
);
CREATE TABLE [dbo].[A1_Salary] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [ExpensesID] int, [StartDate] date, [EndDate] date,
 [EmpName] nvarchar(255), [DrName] nvarchar(255), [Income1] decimal(18,2), [Expenses1] decimal(18,2),
 [Expenses2] decimal(18,2), [Expenses3] decimal(18,2), [Expenses4] decimal(18,2), [IncomeNet] decimal(18,2),
 [Salary] decimal(18,2), [HousingAllowance] decimal(18,2), [TransportationAllowance] decimal(18,2),
 [OtherAllowance] decimal(18,2), [Commission] decimal(18,2), [SalaryTotal] decimal(18,2),
 [SalaryIncrease] decimal(18,2), [SalaryDecrease] decimal(18,2), [SalaryIncreaseNote] nvarchar(max),
 [SalaryDecreaseNote] nvarchar(max), [SalaryNet] decimal(18,2), [EmpType] nvarchar(50)
);
CREATE TABLE [dbo].[A1_SalaryCommission] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [SalaryID] int, [Income] decimal(18,2), [Amount] decimal(18,2),
 [Commission] decimal(18,2), [Type] int
);
CREATE TABLE [dbo].[A1_Invoces] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Date] datetime, [CustID] int, [CustName] nvarchar(255),
 [Type] nvarchar(255), [Total] int, [Mdfo3] int, [Bake] int, [Comment] nvarchar(max), [Time] time(0),
 [UserName] nvarchar(255), [UserID] int, [GeneralCust] bit, [Store] int, [Box] nvarchar(255), [DrName] nvarchar(255),
 [DrID] int, [SourceType] nvarchar(50), [SourceID] int, [MailPayDate] datetime, [MailPayData] nvarchar(max),
 [MailPayNote] nvarchar(max), [AssignedTo] int, [OrderID] int, [IsSchedule] bit, [scheduleValue] int, [MeritDate] date,
 [IsInsurance] bit, [InsuranceCompany] nvarchar(100), [InsurancePolicy] nvarchar(100), [InsuranceClass] nvarchar(55),
 [InsuranceMemberNo] nvarchar(55), [InsuranceApprovalNo] nvarchar(55), [InsuranceLimitCustDay] decimal(18,2),
 [InsuranceUpToPer] decimal(18,2), [InsuranceUpToMoney] decimal(18,2), [CustIdentity] nvarchar(255),
 [CustNat] nvarchar(255), [Clinic] nvarchar(255), [Glass] nvarchar(max), [SpecialtieID] int,
 [LimitCustVisit] decimal(18,2), [IsFavorite] bit, [FavoriteNote] nvarchar(255), [IsESignature] bit
);
CREATE TABLE [dbo].[A1_OrderWorks] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderID] int, [Category] nvarchar(255), [Name] nvarchar(max),
 [Price] float, [Count] float, [Total] float, [Disc] decimal(18,2), [DiscType] nvarchar(50), [DiscNet] decimal(18,2),
 [Net] decimal(18,2), [Note] nvarchar(max), [UserName] nvarchar(255), [Date] date, [Time] time(0), [Unit] nvarchar(50),
 [WorkID] nvarchar(255), [QuotationWorkID] int, [MaxPrice] float, [MinPrice] float, [IsService] bit, [PrushID] int,
 [Cost] float, [TotalCost] float, [SourceBarCode] nvarchar(255), [InsuranceTahamal] decimal(18,2),
 [PatientTahamalPer] decimal(18,2), [IsInsurance] bit, [InuranceCode] nvarchar(255), [InuranceName] nvarchar(255),
 [InsuranceTahamalStatic] decimal(18,2), [InsuranceTahamalChangedCause] nvarchar(max), [InternalNotes] nvarchar(max),
 [VATPer] decimal(18,2), [VatValue] decimal(18,2), [TotalNoVAT] decimal(18,2), [VatExemption] decimal(18,2),
 [InsuranceTahamalVATPer] decimal(18,2), [InsuranceTahamalVATValue] decimal(18,2),
 [InsuranceTahamalAfterVAT] decimal(18,2), [ICD10] nvarchar(555), [DrugDose] nvarchar(max), [DrugInfo] nvarchar(max),
 [DrugScientificName] nvarchar(255), [Type] int, [OfferID] int, [InsuranceApprovalType] nvarchar(4),
 [InsuranceApprovalID] int, [GTIN] nvarchar(255), [SN] nvarchar(255), [BN] nvarchar(255), [ExpiredDate] date,
 [Torlador_NotificationID] nvarchar(255), [Torlador_RC] nvarchar(50), [IsReturn] bit
);
CREATE TABLE [dbo].[A1_QucikInvoice] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [UserID] int, [Location] nvarchar(50), [WorksId] nvarchar(max),
 [Name] nvarchar(50), [Level] nvarchar(50)
);
CREATE TABLE [dbo].[A1_payments] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Date] datetime, [Type] nvarchar(50), [Value] decimal(18,2),
 [OrderID] int, [Time] time(0), [UserName] nvarchar(255), [Note] nvarchar(max), [CustName] nvarchar(255), [CustId] int,
 [Declare] nvarchar(max), [Bank] int, [ATM] nvarchar(max), [Vendor] nvarchar(255), [Box] nvarchar(255),
 [VendorPercent] int, [DrName] nvarchar(255), [DrID] int, [Details] nvarchar(max), [DeviceName] nvarchar(max),
 [BankTranID] int, [VATPer] decimal(18,2)
);
CREATE TABLE [dbo].[DL_LabNames] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(255), [Date] date, [time] time(0),
 [Adress] nvarchar(max), [Phone] nvarchar(255), [Mobile] nvarchar(255), [Fax] nvarchar(255), [Nat] nvarchar(255),
 [PersonalIdentity] nvarchar(255), [Email] nvarchar(255), [Note] nvarchar(max), [User] nvarchar(255),
 [City] nvarchar(255), [IsDisabled] bit, [IsAutoOrderNumbering] bit, [WebSite] nvarchar(max),
 [TechnicianName] nvarchar(255), [TechnicianMobile] nvarchar(255), [DelegateName] nvarchar(255),
 [DelegateMobile] nvarchar(255), [VATNumber] nvarchar(max)
);
CREATE TABLE [dbo].[DL_LabOrder] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [DateTime] datetime, [DeliverDateTime] datetime, [UserID] int,
 [UserName] nvarchar(255), [PatID] int, [PatName] nvarchar(255), [DrID] int, [DrName] nvarchar(255),
 [ColorChartType] nvarchar(max), [ColorType] nvarchar(max), [LabName] nvarchar(255), [LabOrderNum] int,
 [LabInvoiceNum] nvarchar(255), [Note] nvarchar(max), [RecivedDate] datetime, [RecivedUser] nvarchar(255)
);
CREATE TABLE [dbo].[DL_LabOrderWorks] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderID] int, [Price] decimal(18,2), [Count] decimal(18,2),
 [Total] decimal(18,2), [Disc] decimal(18,2), [DiscNet] decimal(18,2), [Net] decimal(18,2), [Note] nvarchar(max),
 [UserName] nvarchar(50), [DateTime] datetime, [WorkID] nvarchar(max), [Name] nvarchar(max),
 [TeethColor] nvarchar(max), [TeethCodes] nvarchar(max), [VATPer] decimal(18,2), [VatValue] decimal(18,2),
 [TotalNoVAT] decimal(18,2)
);
CREATE TABLE [dbo].[Insurance_Company] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Code] nvarchar(100), [ParentCode] nvarchar(100), [Name] nvarchar(max),
 [LatinName] nvarchar(max), [Comment] nvarchar(max), [Disabled] bit, [SellCatCodes] nvarchar(max),
 [ProviderCode] nvarchar(255), [IsOfferCompany] bit, [ExportWorkFileFormat] nvarchar(255),
 [ExportWorkFolderFormat] nvarchar(255)
);
CREATE TABLE [dbo].[Insurance_Policy] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Code] nvarchar(100), [CompanyCode] nvarchar(100), [Name] nvarchar(max),
 [LatinName] nvarchar(max), [StartDate] date, [EndDate] date, [LimitCustDay] decimal(18,2), [UpToPer] decimal(18,2),
 [UpToMoney] decimal(18,2), [ApprovalLimit] decimal(18,2), [Class] nvarchar(55), [Disable] bit, [Code2] nvarchar(100),
 [CompanyCode2] nvarchar(100), [Class2] nvarchar(55), [Code3] nvarchar(100), [CompanyCode3] nvarchar(100),
 [Class3] nvarchar(55), [DefaultDisc] decimal(18,2), [CustomDiscEnb] bit, [CustomTahamalEnb] bit,
 [LimitCustVisit] decimal(18,2)
);
CREATE TABLE [dbo].[Insurance_DiscountTahmel] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [GroupCode] nvarchar(max), [WorkCode] nvarchar(max),
 [InsurancePolicy] nvarchar(max), [InsuranceCompanyCode] nvarchar(max), [InsuranceClass] nvarchar(max),
 [ValueType] nvarchar(50), [Value] decimal(18,2), [ValueCurancy] nvarchar(2)
);
CREATE TABLE [dbo].[Insurance_DCAF] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [illness] nvarchar(max), [Complaint] nvarchar(max),
 [Diagnosis] nvarchar(max), [DiagnosisOther] nvarchar(max), [Significant] nvarchar(max), [Code1] nvarchar(max),
 [Code2] nvarchar(max), [Code3] nvarchar(max), [Code4] nvarchar(max), [CBOrthodontics] bit, [CBCheckUp] bit,
 [CBRTA] bit, [CBWorkRelated] bit, [CBDevelopmental] bit, [CBCleaning] bit, [CBSportsRelated] bit, [Date1] date,
 [Date2] date, [Date3] date, [Date4] date, [NameRelationship] nvarchar(max), [CompleteCodeBy] nvarchar(max),
 [Teeth] nvarchar(max), [CustID] int, [UserName] nvarchar(max), [Date] date, [Time] time(0), [Status] tinyint,
 [DrName] nvarchar(255), [HowValue] nvarchar(255), [WhenValue] nvarchar(255), [WhereValue] nvarchar(255),
 [Other] nvarchar(255), [Version] nvarchar(50), [CBRegularDentalTreatment] bit, [CBPlanType] bit, [CBNewVisit] bit,
 [CBFollowUp] bit, [Approval] nvarchar(255), [Age] nvarchar(255), [XRayInput1] nvarchar(max),
 [XRayInput2] nvarchar(max), [XRayInput3] nvarchar(max), [XRayInput4] nvarchar(max), [CBInpatient] bit,
 [CBOutpatient] bit, [InsuranceCompnay] nvarchar(100), [InsuranceClass] nvarchar(100), [InsurancePolicy] nvarchar(100),
 [InsuranceMainCompnay] nvarchar(100), [InsuranceMembership] nvarchar(max), [AllowExceedApprovalLimit] bit
);
CREATE TABLE [dbo].[Insurance_UCAF] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustID] int, [UserName] nvarchar(max), [Date] date, [Time] time(0),
 [BP] nvarchar(max), [Plus] nvarchar(max), [Temp] nvarchar(max), [illness] nvarchar(max), [CBInpatient] bit,
 [CBOutpatient] bit, [CBEmergencyCase] bit, [Complaint] nvarchar(max), [Significant] nvarchar(max),
 [DiagnosisOther] nvarchar(max), [Code1] nvarchar(max), [Code2] nvarchar(max), [Code3] nvarchar(max),
 [Code4] nvarchar(max), [CBChronic] bit, [CBCongenital] bit, [CBRTA] bit, [CBWorkRelated] bit, [CBVaccination] bit,
 [CBCheckUp] bit, [CBPsychiatric] bit, [CBInfertility] bit, [CBpregnancy] bit, [lmp] nvarchar(max),
 [CBManagementForm] bit, [ManagementLine] nvarchar(max), [EstimatedDays] nvarchar(max), [EstimatedExpectedDate] date,
 [Date1] date, [Date2] date, [Date3] date, [Date4] date, [NameRelationship] nvarchar(max),
 [CompleteCodeBy] nvarchar(max), [AllocateCost] nvarchar(max), [Status] tinyint, [Diagnosis] nvarchar(max),
 [DrName] nvarchar(255), [Weight] nvarchar(255), [Height] nvarchar(255), [RR] nvarchar(255),
 [EmergencyCaseLevel] nvarchar(255), [Version] nvarchar(50), [CBPlanType] bit, [CBNewVisit] bit, [CBFollowUp] bit,
 [CBRefill] bit, [CBWalkIn] bit, [CBReferral] bit, [Approval] nvarchar(255), [Age] nvarchar(255),
 [XRayInput1] nvarchar(max), [XRayInput2] nvarchar(max), [XRayInput3] nvarchar(max), [XRayInput4] nvarchar(max),
 [InsuranceCompnay] nvarchar(100), [InsuranceClass] nvarchar(100), [InsurancePolicy] nvarchar(100),
 [InsuranceMainCompnay] nvarchar(100), [InsuranceMembership] nvarchar(max), [AllowExceedApprovalLimit] bit
);
CREATE TABLE [dbo].[Insurance_OCAF] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustID] int, [UserName] nvarchar(max), [Date] date, [Time] time(0),
 [Complaint] nvarchar(max), [Significant] nvarchar(max), [DiagnosisOther] nvarchar(max), [CBManagementForm] bit,
 [ManagementLine] nvarchar(max), [EstimatedDays] nvarchar(max), [EstimatedExpectedDate] date, [Date1] date,
 [Date2] date, [Date3] date, [Date4] date, [NameRelationship] nvarchar(max), [CompleteCodeBy] nvarchar(max),
 [AllocateCost] nvarchar(max), [Status] tinyint, [Diagnosis] nvarchar(max), [DrName] nvarchar(255),
 [Version] nvarchar(50), [CBPlanType] bit, [CBNewVisit] bit, [CBFollowUp] bit, [CBRefill] bit, [CBWalkIn] bit,
 [CBReferral] bit, [Approval] nvarchar(255), [Age] nvarchar(255), [SphereLN] nvarchar(255), [SphereRN] nvarchar(255),
 [CylindreLN] nvarchar(255), [CylindreRN] nvarchar(255), [AxisLN] nvarchar(255), [AxisRN] nvarchar(255),
 [SphereLF] nvarchar(255), [SphereRF] nvarchar(255), [CylindreLF] nvarchar(255), [CylindreRF] nvarchar(255),
 [AxisLF] nvarchar(255), [AxisRF] nvarchar(255), [VALN] nvarchar(255), [VARN] nvarchar(255), [VALF] nvarchar(255),
 [VARF] nvarchar(255), [PQN] nvarchar(255), [PQF] nvarchar(255), [BifocalR] nvarchar(255), [BifocalL] nvarchar(255),
 [Vertex] nvarchar(255), [PriamLN] nvarchar(255), [PriamRN] nvarchar(255), [PriamLF] nvarchar(255),
 [PriamRF] nvarchar(255), [illness] nvarchar(max), [CBInpatient] bit, [CBOutpatient] bit,
 [InsuranceCompnay] nvarchar(100), [InsuranceClass] nvarchar(100), [InsurancePolicy] nvarchar(100),
 [InsuranceMainCompnay] nvarchar(100), [InsuranceMembership] nvarchar(max), [AllowExceedApprovalLimit] bit
);
CREATE TABLE [dbo].[Insurance_UCAF_DCAF_Works] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Code] nvarchar(255), [Name] nvarchar(255),
 [ScientificName] nvarchar(255), [Type] nvarchar(255), [Cost] nvarchar(255), [Price] decimal(18,2),
 [Quantity] decimal(18,2), [Total] decimal(18,2), [Source] nvarchar(255), [SourceID] int, [SourceCode] nvarchar(255),
 [CustomName] nvarchar(255), [CustomCode] nvarchar(255), [Status] int, [IsMedicine] bit, [ToothNo] nvarchar(255),
 [InsuranceApprovedNumber] nvarchar(max)
);
CREATE TABLE [dbo].[Clinics] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(255), [Parent] nvarchar(255), [FromStore] int,
 [ToStore] int, [Code] nvarchar(255)
);
CREATE TABLE [dbo].[MedicineList] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(max), [Price] decimal(18,2), [Code] nvarchar(max)
);
CREATE TABLE [dbo].[Specialties] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(255)
);
CREATE TABLE [dbo].[SpecialtieConsultants] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [SpecialtieID] int, [InsuranceCompanyCode] nvarchar(255),
 [Code] nvarchar(255), [ReviewCode] nvarchar(255), [IsInsurance] bit, [Days] int, [LimitNumbers] int, [Customize] bit
);
CREATE TABLE [dbo].[Drs] (
 [DrID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [DrNmae] nvarchar(max), [DrNmaeLatin] nvarchar(max),
 [DrJob] nvarchar(max), [DrPhone] nvarchar(max), [DrAddress] nvarchar(max), [DrGender] nvarchar(max),
 [DrNat] nvarchar(max), [DrFacbook] nvarchar(max), [DrMail] nvarchar(max), [DrBirthDay] date,
 [DrIDentity] nvarchar(max), [DrSalary] decimal(18,2), [DrMonthlyRevenue1] decimal(18,2),
 [DrMonthlyRevenue2] decimal(18,2), [DrMonthlyRevenuePrecent1] decimal(18,2), [DrMonthlyRevenuePrecent2] decimal(18,2),
 [DrAnalysisRevenue] decimal(18,2), [DrAnalysisPercent] decimal(18,2), [DrClinicNum] nvarchar(max),
 [DrComment] nvarchar(max), [AImage] image, [BigImage] image, [AColor] int, [ASharedID] nvarchar(max),
 [ADefultDateEnab] bit, [ADefultTime] datetime, [MedicalManager] bit, [FileStatus] int, [Specialization] nvarchar(max),
 [IsLAbManager] bit, [ConsultCodes] nvarchar(255), [ReviewCodes] nvarchar(255), [ConsultDays] int,
 [ConsultLimitNumbers] int, [IsDisableAppointment] bit, [WaitingMinutes] int, [Order1] int, [IsXrayManager] bit,
 [ReciveAppSMSReminder] bit, [SpecialtieID] int, [EmpID] int, [ReciveAppSMSConf] bit, [SCHSNumber] nvarchar(400),
 [AllowedAppointmentUsers] nvarchar(max), [IsDentist] bit, [MinAppDurationMinute] int, [Stamp] image
);
CREATE TABLE [dbo].[AppBlockedDate] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [ResourceID] int, [BlcoedDate] date, [BlockedTxt] nvarchar(max),
 [BlcoedDateTo] date
);
CREATE TABLE [dbo].[AppWorkTime] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [DateFrom] date, [DateTo] date, [Time] nvarchar(max),
 [Comment] nvarchar(max), [IsInterval] bit, [ResourceName] nvarchar(50), [ResourceID] int, [Sat] nvarchar(max),
 [Sun] nvarchar(max), [Mon] nvarchar(max), [Tue] nvarchar(max), [Wed] nvarchar(max), [Thu] nvarchar(max),
 [Fri] nvarchar(max), [Disabled] bit
);
CREATE TABLE [dbo].[Adress] (
 [AdressID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [AdressName] nvarchar(max)
);
CREATE TABLE [dbo].[City] (
 [CityID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [CityName] nvarchar(50)
);
CREATE TABLE [dbo].[CutTybe] (
 [CutTybeID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [CutTybeName] nvarchar(50)
);
CREATE TABLE [dbo].[Jobs] (
 [JobID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [JobName] nvarchar(50)
);
CREATE TABLE [dbo].[JobSources] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(255)
);
CREATE TABLE [dbo].[National] (
 [NatID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [NatName] nvarchar(50)
);
CREATE TABLE [dbo].[Qualification] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(255)
);
CREATE TABLE [dbo].[Resources] (
 [ResourcesID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [ResourcesName] nvarchar(50)
);
CREATE TABLE [dbo].[FileType] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(255), [CodeLength] int, [MaxNumber] int
);

-- Tables read and written by the service and library SQL.
CREATE TABLE [dbo].[Values] (
 [Name] nvarchar(255), [Value] nvarchar(max)
);
CREATE TABLE [dbo].[EventViewer] (
 [Name] nvarchar(255), [Type] nvarchar(50), [DateTime] datetime, [DeviceName] nvarchar(255),
 [LoginUserName] nvarchar(255), [LoginUserID] int, [Comment] nvarchar(max)
);
CREATE TABLE [dbo].[sms] (
 [SmsID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [SmsFrom] nvarchar(255), [SmsToName] nvarchar(255),
 [SmsToNum] nvarchar(max), [SmsText] nvarchar(max), [SmsType] nvarchar(255), [SmsEvent] nvarchar(max),
 [SmsDateTime] date, [Time] time(0), [SmsStatue] bit, [SmsToID] nvarchar(50), [SmsAppID] int, [Code] nvarchar(255),
 [AccountSenderName] nvarchar(255), [APIResponse] nvarchar(max), [Disabled] bit, [IsScheduled] bit
);
CREATE TABLE [dbo].[A1_Store] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] nvarchar(255), [Torlador_UserName] nvarchar(255),
 [Torlador_Password] nvarchar(255)
);
CREATE TABLE [dbo].[A1_Suppliers] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [GLN] nvarchar(50)
);
CREATE TABLE [dbo].[A1_PurchaseInvoces] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Date] date, [Time] time(0), [SupplierID] int, [StoreID] int
);
CREATE TABLE [dbo].[A1_PurchaseInvocesWorks] (
 [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderID] int, [Name] nvarchar(max), [GTIN] nvarchar(255),
 [SN] nvarchar(255), [BN] nvarchar(255), [ExpierdDate] date, [Torlador_NotificationID] nvarchar(255),
 [Torlador_RC] nvarchar(50), [Count] float
);

-- Tables of the service's per-tick steps: archives of sms and EventViewer, user notes with an SMS alarm, documents for the document server.
CREATE TABLE [dbo].[sms_Archive] (
 [SmsID] int NOT NULL, [SmsFrom] nvarchar(255), [SmsToName] nvarchar(255), [SmsToNum] nvarchar(max),
 [SmsText] nvarchar(max), [SmsType] nvarchar(255), [SmsEvent] nvarchar(max), [SmsDateTime] date, [Time] time(0),
 [SmsStatue] bit, [SmsToID] nvarchar(50), [SmsAppID] int, [Code] nvarchar(255), [AccountSenderName] nvarchar(255),
 [APIResponse] nvarchar(max), [Disabled] bit, [IsScheduled] bit
);
CREATE TABLE [dbo].[EventViewer_Archive] (
 [Name] nvarchar(255), [Type] nvarchar(50), [DateTime] datetime, [DeviceName] nvarchar(255),
 [LoginUserName] nvarchar(255), [LoginUserID] int, [Comment] nvarchar(max)
);
CREATE TABLE [dbo].[UserNotes] (
 [NoteID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [UserName] nvarchar(255), [Note] nvarchar(max),
 [AlarmDateTime] datetime, [SmsNumber] nvarchar(50), [SmsSent] bit
);
CREATE TABLE [dbo].[OnlineDocuments] (
 [DocID] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [FileName] nvarchar(255), [FileData] varbinary(max),
 [Synced] bit, [SyncDate] datetime
);
