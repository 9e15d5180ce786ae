using SyncServiceStandIn;
using TorlaLia.SyncNavigator.ThirdPartyLib;
using Xunit;

namespace CsTests
{
    // Part 008's client against the sync-service stand-in. The client is made from the config file's endpoint,
    // which Mono reads once per process, so App.config names a fixed port and the stand-in listens there;
    // Connect then goes to the address it is given.
    public class SyncNavigatorTests : IClassFixture<SyncNavigatorTests.Service>
    {
        const string Address = "127.0.0.1:19001";

        // One listener on the config's port for the whole class: rebinding the port between tests could fail.
        public sealed class Service : System.IDisposable
        {
            public readonly SyncService Svc = new SyncService(19001);
            public Service() { Svc.AddUser("monitor", "secret"); Svc.Start(); }
            public void Dispose() { Svc.Dispose(); }
        }

        readonly SyncService svc;
        public SyncNavigatorTests(Service service) { svc = service.Svc; }

        [Fact]
        public void Connect_answers_0_only_for_an_accepted_user_and_password()
        {
            Assert.Equal(0, new CSyncNavigatorControlCtrl().Connect("monitor", "secret", Address));
            Assert.NotEqual(0, new CSyncNavigatorControlCtrl().Connect("monitor", "wrong", Address));
        }

        [Fact]
        public void Connect_goes_to_the_address_it_is_given_rather_than_the_configured_one()
        {
            using (var other = new SyncService())
            {
                other.AddUser("elsewhere", "pw");
                other.Start();
                Assert.Equal(0, new CSyncNavigatorControlCtrl().Connect("elsewhere", "pw", "127.0.0.1:" + other.Port));
            }
        }

        [Fact]
        public void A_project_found_by_name_and_started_shows_running()
        {
            svc.AddProject("other");
            long uid = svc.AddProject("upload");
            var sync = new CSyncNavigatorControlCtrl();
            sync.Connect("monitor", "secret", Address);
            Assert.Equal(uid, sync.DBSYNC_FindUIDByName("upload"));
            Assert.False(sync.DBSYNC_IsProjectRunning(uid));
            Assert.Equal(0, sync.DBSYNC_StartProject(uid));
            Assert.Equal(1, sync.DBSYNC_GetProjectState(uid));
            Assert.True(sync.DBSYNC_IsProjectRunning(uid));
        }

        [Fact]
        public void ParseDBLogMessage_gives_the_service_text_of_a_returned_code()
        {
            var sync = new CSyncNavigatorControlCtrl();
            sync.Connect("monitor", "secret", Address);
            long uid = svc.AddProject("backup");
            sync.DBSYNC_StartProject(uid);
            long code = sync.DBSYNC_StartProject(uid);
            Assert.Equal("Project is already running", sync.DBSYNC_ParseDBLogMessage(code, ""));
        }
    }
}
