/*
 * Database-first Entity Framework context over the User and webpages membership, OAuth and role
 * tables, using the connection string named AccounDBEntities.
 */
namespace MYproject.Models
{
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class AccounDBEntities : DbContext
    {
        public AccounDBEntities()
            : base("name=AccounDBEntities")
        {
        }
    
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // Throwing here makes EF refuse to build a Code First model, so the mapping must come
            // from the model named in the connection string.
            throw new UnintentionalCodeFirstException();
        }
    
        public DbSet<User> Users { get; set; }
        public DbSet<webpages_Membership> webpages_Membership { get; set; }
        public DbSet<webpages_OAuthMembership> webpages_OAuthMembership { get; set; }
        public DbSet<webpages_Roles> webpages_Roles { get; set; }
    }
}
