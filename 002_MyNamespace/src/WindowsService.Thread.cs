using System;
using System.Threading;

namespace MyNamespace {
    public partial class WindowsService {
        // WindowsServiceConfiguration.THREAD: runs the service's worker outside the service manager
        // until disposed.
        public sealed class ServiceThread : IDisposable {
            private readonly WindowsService service = new WindowsService();
            private readonly Thread worker;

            public ServiceThread () {
                worker = new Thread(service.WindowsServiceMain);
                worker.Start();
            }

            public void Dispose () {
                service.OnStop();
                worker.Join();
                service.Dispose();
            }
        }
    }
}
