using System.IO;
using ExecuteSqlFile;
using Xunit;

namespace CsTests
{
    public class ExecuteSqlFileTests
    {
        [Fact]
        public void ExecuteSqlFile_answers_false_for_a_file_that_does_not_exist()
        {
            string missing = Path.Combine(Path.GetTempPath(), "no_such_script_" + System.Guid.NewGuid().ToString("N") + ".sql");
            Assert.False(DBAccess.ExecuteSqlFile(missing));
        }
    }
}
