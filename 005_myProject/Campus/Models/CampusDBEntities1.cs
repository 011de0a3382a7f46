using System.Data.Entity;
using WebHosting;

namespace MYproject.Models
{
    /// <summary>
    /// The campus database (connection string "CampusDBEntities1", SQLite); its tables come from campus.sql.
    /// </summary>
    public class CampusDBEntities1 : DbContext
    {
        static CampusDBEntities1()
        {
            Database.SetInitializer(new SqlScriptInitializer<CampusDBEntities1>("campus.sql"));
        }

        public CampusDBEntities1() : base("name=CampusDBEntities1") { }

        public DbSet<Batch> Batches { get; set; }
        public DbSet<Course> Courses { get; set; }
        public DbSet<Degree> Degrees { get; set; }
        public DbSet<Room> Rooms { get; set; }
        public DbSet<Section> Sections { get; set; }
        public DbSet<Shift> Shifts { get; set; }
        public DbSet<Teacher> Teachers { get; set; }
        public DbSet<TimeTable> TimeTables { get; set; }
    }
}
