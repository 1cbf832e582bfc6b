/*
 * Produces the hint objects that big hints display, using a caller-supplied ProduceHintHandler
 * when one is set and otherwise a new MessageHint on every call.
 */
using System;

namespace DevExpress.SolriNex.Core {
  public class HintFactory {
    ProduceHintHandler _Producer;

    public HintFactory() {
    }
    protected MessageHintBase DefaultProducer() {
      return new MessageHint();
    }
    public void UseDefaultProducer() {
      _Producer = null;
    }
    /// <summary>
    /// A null producer is rejected. UseDefaultProducer is the way back to MessageHint.
    /// </summary>
    public void SetCustomProducer(ProduceHintHandler producer) {
      if (producer == null) throw new ArgumentNullException("producer");
      _Producer = producer;
    }
    public MessageHintBase ProduceHint() {
      return Producer();
    }
    protected ProduceHintHandler Producer {
      get {
        if (_Producer == null)
          return new ProduceHintHandler(DefaultProducer);
        else
          return _Producer;
      }
    }
  }
}
