// The EF4/5 name System.Data.EntityState, which the railway and ads code sets, handed on to
// EF6's System.Data.Entity.EntityState (EF6 is the only Entity Framework served).
namespace System.Data
{
    internal static class EntityState
    {
        public const System.Data.Entity.EntityState Modified = System.Data.Entity.EntityState.Modified;
    }
}
