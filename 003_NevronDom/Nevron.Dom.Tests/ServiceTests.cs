/*
 * Tests the event sink's pause, resume and stop states and how it dispatches to listeners,
 * including a resume with no pause before it. They also check the element index's id assignment
 * and reuse, and service lookup, duplicate rejection and removal in the service manager.
 */
using System;
using System.Collections;
using Nevron.Dom;
using Xunit;

namespace Nevron.Dom.Tests
{
	public class ServiceTests
	{
		[Fact]
		public void ServicesChangeStatusAndTheSinkFiresToListeners()
		{
			TElement e = new TElement("E");
			TDocument doc = new TDocument(e);
			NNodeEventSinkService sink = doc.EventSink;
			ArrayList seen = new ArrayList();

			sink.Paused += delegate { seen.Add("paused"); };
			// A listener keyed by event name and node; the one below uses the named constant and
			// listens on E, but nothing is ever inserted into E, so it never fires.
			sink.AddNodeEventListener("NodeInserted", doc, (ChildNodeEventHandler)delegate(NChildNodeEventArgs a) { seen.Add("inserted " + a.Child); });
			sink.AddNodeEventListener(NNodeEventSinkService.keyNodeInserted, e, (ChildNodeEventHandler)delegate(NChildNodeEventArgs a) { seen.Add("inserted into E"); });
			sink.NodeRemoved += delegate(NChildNodeEventArgs a) { seen.Add("removed " + a.Child); };

			doc.AddChild(new TElement("F"));
			sink.Pause();
			Assert.Equal(ServiceStatus.Paused, sink.Status);
			doc.AddChild(new TElement("G"));
			sink.Resume();
			doc.RemoveChild(e);
			sink.Stop();
			Assert.Equal(ServiceStatus.Stopped, sink.Status);
			doc.AddChild(new TElement("H"));

			// Trace: the F insert fires, Pause fires its event, the G insert while paused is not
			// delivered, E's removal after Resume is delivered, and the H insert after Stop is
			// not.
			Assert.Equal(new object[] { "inserted F", "paused", "removed E" }, seen.ToArray());
			// An unknown event name is rejected with ArgumentException.
			Assert.Throws<ArgumentException>(() => sink.AddNodeEventListener("NoSuchEvent", doc, null));
		}

		// A resume that no pause went before leaves running services running.
		[Fact]
		public void ResumeWithoutPauseKeepsServicesStarted()
		{
			TDocument doc = new TDocument(new TElement("E"));
			// Resuming with no pause before it leaves every service Started.
			doc.Services.ResumeAllServices();
			Assert.Equal(ServiceStatus.Started, doc.EventSink.Status);
			Assert.Equal(ServiceStatus.Started, doc.History.Status);
		}

		[Fact]
		public void ElementIndexAndServiceManager()
		{
			TElement a = new TElement("A"), b = new TElement("B");
			TDocument doc = new TDocument(a, b);

			// ids in registration order; a freed id is given out again first
			Assert.Equal(new[] { 0, 1, 2 }, new[] { doc.Id, a.Id, b.Id });
			// Removing A unregisters it, resets its Id to -1 and frees id 1, which the next
			// registration (C) is expected to reuse.
			doc.RemoveChild(a);
			Assert.Equal(-1, a.Id);
			Assert.Null(doc.GetElementFromId(1));
			TElement c = new TElement("C");
			doc.AddChild(c);
			Assert.Equal(1, c.Id);
			Assert.Same(c, doc.GetElementFromUniqueId(c.UniqueId));

			// services are found by type, also as references
			NServiceManager services = doc.Services;
			Assert.Same(doc.History, services.GetServiceOfType(typeof(NElementHistoryService)));
			Assert.Same(doc.EventSink, services.ProvideReference(typeof(NNodeEventSinkService)));
			// A second service of a type already present makes AddService throw.
			Assert.Throws<Exception>(() => services.AddService(new NNodeEventSinkService()));
			services.StopAllServices();
			Assert.Equal(ServiceStatus.Stopped, doc.History.Status);
			services.RemoveService(doc.History);
			Assert.False(services.ContainsServiceOfType(typeof(NElementHistoryService)));
		}
	}
}
