/*
 * Defines the Entity Framework 6 context for the clinic database: one DbSet per table that the
 * rest of the program queries and saves through, plus model rules that EF applies when it builds
 * the model. The constructor does not open a connection. It wraps a SqlConnection built from the
 * shared Global.Storage settings, or from a built-in local default when that chain yields null,
 * and hands ownership of that connection to the context. OnModelCreating first names every table
 * after its class. It then narrows the storage types of individual date, time, decimal and text
 * properties.
 */
using System.Data.Entity;
using System.Data.SqlClient;
using JS.Core;

namespace Elranor.Clinic.Data {

    public class AppContext : DbContext {
        /// <summary>
        /// The connection string is read again for each new context. A null at any point in
        /// Global.Storage, CSInfo or ConnectionString falls back to the default, which uses the
        /// local APPSQL instance with Windows authentication and MARS enabled.
        /// ";App=EntityFramework" is appended in both cases and sets the application name that SQL
        /// Server reports for these sessions. Passing true makes the context own the connection, so
        /// disposing the context also disposes the connection; create a new context for each unit
        /// of work rather than sharing its connection.
        /// </summary>
        public AppContext() : base(new SqlConnection($"{Global.Storage?.CSInfo?.ConnectionString ?? "Server=.\\APPSQL;Integrated Security=True;Database=Elranor.Clinic;MultipleActiveResultSets=true"};App=EntityFramework"), true) {
        }

        /// <summary>
        /// Each set registers its entity type in the model. A type that is neither listed here nor
        /// reachable from a listed type gets no table mapping and cannot be queried through this
        /// context.
        /// </summary>
        public virtual DbSet<CustomerEntity> Customers { get; set; }
        public virtual DbSet<CustomerNoteEntity> CustomerNotes { get; set; }
        public virtual DbSet<GlassEntity> Glasses { get; set; }
        public virtual DbSet<GrowthChartEntity> GrowthCharts { get; set; }
        public virtual DbSet<AdmissionDischargeEntity> AdmissionDischarges { get; set; }
        public virtual DbSet<MedicalExaminationEntity> MedicalExaminations { get; set; }
        public virtual DbSet<MedicalReferralEntity> MedicalReferrals { get; set; }
        public virtual DbSet<MedicalReportEntity> MedicalReports { get; set; }
        public virtual DbSet<CustomReportEntity> CustomReports { get; set; }
        public virtual DbSet<OccupationalExamEntity> OccupationalExams { get; set; }
        public virtual DbSet<DentalChartEntryEntity> DentalChartEntries { get; set; }
        public virtual DbSet<PrescriptionEntity> Prescriptions { get; set; }
        public virtual DbSet<PrescriptionDetailEntity> PrescriptionDetails { get; set; }
        public virtual DbSet<MedicalAnalysisEntity> MedicalAnalyses { get; set; }
        public virtual DbSet<MedicalAnalysisDetailEntity> MedicalAnalysisDetails { get; set; }
        public virtual DbSet<MedicalNoteGroupEntity> MedicalNoteGroups { get; set; }
        public virtual DbSet<MedicalNoteTypeEntity> MedicalNoteTypes { get; set; }
        public virtual DbSet<MedicalNoteEntity> MedicalNotes { get; set; }
        public virtual DbSet<MedicalNoteDetailEntity> MedicalNoteDetails { get; set; }
        public virtual DbSet<SimpleMedicalNoteEntity> SimpleMedicalNotes { get; set; }
        public virtual DbSet<SimpleMedicalNoteTypeEntity> SimpleMedicalNoteTypes { get; set; }
        public virtual DbSet<SimpleMedicalNoteGroupEntity> SimpleMedicalNoteGroups { get; set; }
        public virtual DbSet<AppointmentEntity> Appointments { get; set; }
        public virtual DbSet<AppointmentTypeEntity> AppointmentTypes { get; set; }
        public virtual DbSet<AppointmentStatusEntity> AppointmentStatuses { get; set; }
        public virtual DbSet<AppointmentsCheckListEntity> AppointmentsCheckLists { get; set; }
        public virtual DbSet<AppointmentNoteEntity> AppointmentNotes { get; set; }
        public virtual DbSet<AppointmentTimeTypeEntity> AppointmentTimeTypes { get; set; }
        public virtual DbSet<SequenceScreenEntity> SequenceScreens { get; set; }
        public virtual DbSet<SequenceEntryEntity> SequenceEntries { get; set; }
        public virtual DbSet<SequenceEntryTypeEntity> SequenceEntryTypes { get; set; }
        public virtual DbSet<CategoryEntity> Categories { get; set; }
        public virtual DbSet<ItemEntity> Items { get; set; }
        public virtual DbSet<ItemCustomPriceEntity> ItemCustomPrices { get; set; }
        public virtual DbSet<ItemCustomSourceCodeEntity> ItemCustomSourceCodes { get; set; }
        public virtual DbSet<ItemVATEntity> ItemVATs { get; set; }
        public virtual DbSet<BankEntity> Banks { get; set; }
        public virtual DbSet<BankTransictionEntity> BankTransictions { get; set; }
        public virtual DbSet<ExpenseEntity> Expenses { get; set; }
        public virtual DbSet<ExpenseCategoryEntity> ExpenseCategories { get; set; }
        public virtual DbSet<ExpenseInvoiceEntity> ExpenseInvoices { get; set; }
        public virtual DbSet<SalaryEntity> Salaries { get; set; }
        public virtual DbSet<SalaryCommissionEntity> SalaryCommissions { get; set; }
        public virtual DbSet<InvoiceEntity> Invoices { get; set; }
        public virtual DbSet<InvoiceDetailEntity> InvoiceDetails { get; set; }
        public virtual DbSet<InvoiceShortcutEntity> InvoiceShortcuts { get; set; }
        public virtual DbSet<PaymentEntity> Payments { get; set; }
        public virtual DbSet<DentalLabEntity> DentalLabs { get; set; }
        public virtual DbSet<DentalLabOrderEntity> DentalLabOrders { get; set; }
        public virtual DbSet<DentalLabOrderDetailEntity> DentalLabOrderDetails { get; set; }
        public virtual DbSet<InsuranceCompanyEntity> InsuranceCompanies { get; set; }
        public virtual DbSet<InsurancePolicyEntity> InsurancePolicies { get; set; }
        public virtual DbSet<InsurancePolicyDetailEntity> InsurancePolicyDetails { get; set; }
        public virtual DbSet<InsuranceDCAFEntity> InsuranceDCAFs { get; set; }
        public virtual DbSet<InsuranceUCAFEntity> InsuranceUCAFs { get; set; }
        public virtual DbSet<InsuranceOCAFEntity> InsuranceOCAFs { get; set; }
        public virtual DbSet<InsuranceFormDetailEntity> InsuranceFormDetails { get; set; }
        public virtual DbSet<ClinicEntity> Clinics { get; set; }
        public virtual DbSet<MedicineEntity> Medicines { get; set; }
        public virtual DbSet<SpecialtyEntity> Specialties { get; set; }
        public virtual DbSet<SpecialtieConsultantEntity> SpecialtieConsultants { get; set; }
        public virtual DbSet<DoctorEntity> Doctors { get; set; }
        public virtual DbSet<DoctorBlockedTimeEntity> DoctorBlockedTimes { get; set; }
        public virtual DbSet<DoctorWorkTimeEntity> DoctorWorkTimes { get; set; }
        public virtual DbSet<AddressEntity> Addresses { get; set; }
        public virtual DbSet<CityEntity> Cities { get; set; }
        public virtual DbSet<CustomerTypeEntity> CustomerTypes { get; set; }
        public virtual DbSet<JobEntity> Jobs { get; set; }
        public virtual DbSet<JobSourceEntity> JobSources { get; set; }
        public virtual DbSet<NationalityEntity> Nationalities { get; set; }
        public virtual DbSet<QualificationEntity> Qualifications { get; set; }
        public virtual DbSet<SourceEntity> Sources { get; set; }
        public virtual DbSet<FileTypeEntity> FileTypes { get; set; }

        /// <summary>
        /// EF calls this when it first builds the model for this context type and then caches the
        /// result, so later instances do not run it again.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder) {
            // This convention covers every entity type: the table name is the class name with each
            // "Entity" substring removed. For example, CityEntity yields City and
            // MedicalNoteEntity yields MedicalNote. Renaming an entity class therefore changes the
            // name this convention produces.
            modelBuilder.Types().Configure(entity => entity.ToTable(entity.ClrType.Name.Replace("Entity", "")));

            // HasPrecision(0) on a date or time property sets zero fractional-second digits, so
            // these columns keep only whole seconds. Each of the single-argument HasPrecision
            // calls below does the same for its property.
            modelBuilder.Entity<BankTransictionEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<ExpenseEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<InvoiceEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<InvoiceDetailEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<PaymentEntity>().Property(e => e.Time).HasPrecision(0);

            // RegTime, EntredTime and FinishTime are TimeSpan values, so they map to a SQL time
            // column without fractional seconds, for example 09:15:30.
            modelBuilder.Entity<SequenceEntryEntity>().Property(e => e.RegTime).HasPrecision(0);

            modelBuilder.Entity<SequenceEntryEntity>().Property(e => e.EntredTime).HasPrecision(0);

            modelBuilder.Entity<SequenceEntryEntity>().Property(e => e.FinishTime).HasPrecision(0);

            modelBuilder.Entity<SimpleMedicalNoteEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<CustomerEntity>().Property(e => e.CustFileTime).HasPrecision(0);

            // Weight gets decimal precision 5 and scale 2, which allows at most three digits
            // before the point and two after. For example, 72.45 fits, while 1000 exceeds the
            // column's maximum of 999.99.
            modelBuilder.Entity<CustomerEntity>().Property(e => e.Weight).HasPrecision(5, 2);

            modelBuilder.Entity<CustomReportEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<DentalLabEntity>().Property(e => e.time).HasPrecision(0);

            modelBuilder.Entity<InsuranceDCAFEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<InsuranceOCAFEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<InsuranceUCAFEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<MedicalReferralEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<MedicalReportEntity>().Property(e => e.time).HasPrecision(0);

            // IsFixedLength maps VecationDurationN to a fixed-length column instead of a
            // variable-length one, so every stored value takes up the full declared width.
            modelBuilder.Entity<MedicalReportEntity>().Property(e => e.VecationDurationN).IsFixedLength();

            modelBuilder.Entity<PrescriptionEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<PrescriptionDetailEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<DentalChartEntryEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<MedicalAnalysisEntity>().Property(e => e.RegTime).HasPrecision(0);

            modelBuilder.Entity<MedicalAnalysisDetailEntity>().Property(e => e.Time).HasPrecision(0);

            modelBuilder.Entity<MedicalNoteEntity>().Property(e => e.Time).HasPrecision(0);
        }
    }
}
