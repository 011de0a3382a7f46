using System.Data.Entity;
using WebHosting;

namespace myproject.Models
{
    /// <summary>
    /// The railway database (connection string "rmsEntities27", SQLite); its tables come from rms.sql.
    /// </summary>
    public class rmsEntities27 : DbContext
    {
        static rmsEntities27()
        {
            Database.SetInitializer(new SqlScriptInitializer<rmsEntities27>("rms.sql"));
        }

        public rmsEntities27() : base("name=rmsEntities27") { }

        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            modelBuilder.Entity<Ticket>().HasKey(t => t.Tid);
            modelBuilder.Entity<Employee>().HasKey(e => e.Emp_id);
            modelBuilder.Entity<Train>().HasKey(t => t.train_name);
            modelBuilder.Entity<Station>().HasKey(s => s.St_name);
            modelBuilder.Entity<Fare>().HasKey(f => f.ReceiptId);
        }

        public DbSet<Announcement> Announcements { get; set; }
        public DbSet<Ticket> Tickets { get; set; }
        public DbSet<Employee> Employees { get; set; }
        public DbSet<User> Users { get; set; }
        public DbSet<Train> Trains { get; set; }
        public DbSet<Time> Times { get; set; }
        public DbSet<Station> Stations { get; set; }
        public DbSet<Fare> Fares { get; set; }
        public DbSet<Customer> Customers { get; set; }
        public DbSet<Trainstop> Trainstops { get; set; }
        public DbSet<ManageSeat> ManageSeats { get; set; }
        public DbSet<Soldticket> Soldtickets { get; set; }
    }
}
