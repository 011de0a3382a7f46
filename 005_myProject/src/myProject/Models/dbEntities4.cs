/*
 * Entity Framework context that reads the connection string named dbEntities4 from configuration
 * and exposes one set for each model class. OnModelCreating throws
 * UnintentionalCodeFirstException, so the model must come from a database-first mapping rather
 * than code-first conventions.
 */
namespace MyProject.Models
{
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class dbEntities4 : DbContext
    {
        public dbEntities4()
            : base("name=dbEntities4")
        {
        }
    
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            throw new UnintentionalCodeFirstException();
        }
    
        public virtual DbSet<AcceptorAnswer> AcceptorAnswers { get; set; }
        public virtual DbSet<Acceptor> Acceptors { get; set; }
        public virtual DbSet<Donation> Donations { get; set; }
        public virtual DbSet<DonorAnswer> DonorAnswers { get; set; }
        public virtual DbSet<Donor> Donors { get; set; }
        public virtual DbSet<userss> usersses { get; set; }
    }
}
