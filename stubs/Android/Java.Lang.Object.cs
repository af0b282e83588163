// Stand-in for the Android host: the base class of every Java peer.
namespace Java.Lang
{
    public class Object : System.IDisposable
    {
        public Object() { }

        public void Dispose() { }
    }
}
