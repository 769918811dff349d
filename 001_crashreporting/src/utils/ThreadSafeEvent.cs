/*
 * Event wrapper whose subscriptions change under a lock; raising takes a snapshot of the delegate
 * under the lock, then calls it outside.
 */
using System;
using crashreporting.jetbrains.annotations;

namespace crashreporting.utils
{
  class ThreadSafeEvent<T> where T : EventArgs
  {
    private readonly object m_lock = new object();
    private EventHandler<T> m_theEvent;

    [PublicAPI]
    public void AddHandler(EventHandler<T> handler)
    {
      lock(m_lock)
      {
        m_theEvent += handler;
      }
    }
    [PublicAPI]
    public void RemoveHandler(EventHandler<T> handler)
    {
      lock(m_lock)
      {
        m_theEvent -= handler;
      }
    }

    [PublicAPI]
    public void RaiseEvent(object sender, T eventArgs)
    {
      EventHandler<T> localCopy;
      lock(m_lock)
      {
        if (m_theEvent == null) return;
        localCopy = m_theEvent;
      }
      // Handlers run without the lock held, so they may subscribe or unsubscribe without deadlock;
      // one removed after the snapshot may still be called once.
      localCopy(sender, eventArgs);
    }
  }
}
