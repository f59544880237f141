/*
 * Declares the exception types used to report smart card, parameter and certificate revocation
 * failures. All of them derive directly from System.Exception and share the same four
 * constructors. Because none derives from another, a catch clause for one type never catches
 * another; only a catch of Exception handles them all together.
 */
namespace MelvaNo
{
    using System;
    using System.Runtime.Serialization;

    /// <summary>
    /// [Serializable] alone is not enough for an exception; the protected SerializationInfo
    /// constructor below is what the runtime calls to rebuild the instance, with the message and
    /// inner exception restored by the base class.
    /// </summary>
    [Serializable]
    public class InvalidParameterException : Exception
    {
        public InvalidParameterException(string msg) : base(msg) { }
        public InvalidParameterException() { }
        /// <summary>
        /// The inner-exception overload keeps the underlying error reachable through InnerException
        /// while callers catch this more specific type.
        /// </summary>
        public InvalidParameterException(string msg, Exception e) : base(msg,e) { }
        protected InvalidParameterException(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }
    /// <summary>
    /// Kept separate from SmartCardServiceUnavailableException, so a handler can tell a missing
    /// card apart from an unreachable card service.
    /// </summary>
    [Serializable]
    public class NoCardAvailableException : Exception
    {
        public NoCardAvailableException(string msg) : base(msg) { }
        public NoCardAvailableException() { }
        public NoCardAvailableException(string msg, Exception e) : base(msg, e) { }
        protected NoCardAvailableException(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }

    [Serializable]
    public class SmartCardServiceUnavailableException : Exception
    {
        public SmartCardServiceUnavailableException(string msg) : base(msg) { }
        public SmartCardServiceUnavailableException() { }
        public SmartCardServiceUnavailableException(string msg, Exception e) : base(msg, e) { }
        protected SmartCardServiceUnavailableException(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }


    [Serializable]
    public class SmartCardLockedException : Exception
    {
        public SmartCardLockedException(string msg) : base(msg) { }
        public SmartCardLockedException() { }
        public SmartCardLockedException(string msg, Exception e) : base(msg, e) { }
        protected SmartCardLockedException(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }

    /// <summary>
    /// Kept distinct from SmartCardLockedException, so a handler can react to a rejected PIN
    /// differently from a locked card.
    /// </summary>
    [Serializable]
    public class SmartCardInvalidPINException : Exception
    {
        public SmartCardInvalidPINException(string msg) : base(msg) { }
        public SmartCardInvalidPINException() { }
        public SmartCardInvalidPINException(string msg, Exception e) : base(msg, e) { }
        protected SmartCardInvalidPINException(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }

    [Serializable]
    public class UnknownSmartCardException : Exception
    {
        public UnknownSmartCardException(string msg) : base(msg) { }
        public UnknownSmartCardException() { }
        public UnknownSmartCardException(string msg, Exception e) : base(msg, e) { }
        protected UnknownSmartCardException(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }

    /// <summary>
    /// CRLExpection and OCSPExpection are separate types, so failures from the two revocation
    /// checks can be caught and reported apart.
    /// </summary>
    [Serializable]
    public class CRLExpection : Exception
    {
        public CRLExpection(string msg) : base(msg) { }
        public CRLExpection() { }
        public CRLExpection(string msg, Exception e) : base(msg, e) { }
        protected CRLExpection(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }

    [Serializable]
    public class OCSPExpection : Exception
    {
        public OCSPExpection(string msg) : base(msg) { }
        public OCSPExpection() { }
        public OCSPExpection(string msg, Exception e) : base(msg, e) { }
        protected OCSPExpection(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }

    /// <summary>
    /// UnknownException is unrelated to UnknownSmartCardException, so a handler for one of them
    /// does not receive the other.
    /// </summary>
    [Serializable]
    public class UnknownException : Exception
    {
        public UnknownException(string msg) : base(msg) { }
        public UnknownException() { }
        public UnknownException(string msg, Exception e) : base(msg, e) { }
        protected UnknownException(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }

    [Serializable]
    public class CardCapabilityException : Exception
    {
        public CardCapabilityException(string msg) : base(msg) { }
        public CardCapabilityException() { }
        public CardCapabilityException(string msg, Exception e) : base(msg, e) { }
        protected CardCapabilityException(SerializationInfo s, StreamingContext c) :
          base(s, c) { }
    }
    
}
