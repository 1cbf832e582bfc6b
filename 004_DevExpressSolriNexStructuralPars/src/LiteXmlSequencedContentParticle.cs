/*
 * Base for content particle groups that hold an ordered list of child particles besides the base
 * particle's own data. The list is created on first write through ParticlesList. SetParticles,
 * AddParticles or AddParticle fill it, making this group each particle's parent. It is read
 * through Particles, which returns a shared empty collection while nothing was added. Visiting,
 * enumeration, cloning and replacement handle the base data first and the list second.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.CodeDom.Compiler;

	/// <summary>
	/// Summary description for LiteXmlSequencedContentParticle.
	/// </summary>
	[Serializable]
	abstract class LiteXmlSequencedContentParticle : LiteXmlContentParticle, IXmlSequencedContentParticle {
		private LiteXmlContentParticleCollection _Particles;

		public LiteXmlSequencedContentParticle() {
		}

		protected override void Accept(IElementVisitor visitor) {
			base.Accept (visitor);
			if(_Particles != null)
				LiteModelUtils.VisitNodeList(_Particles, visitor);
		}

		IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren ();
		}
		/// <summary>
		/// Base children come before the particles; the base call goes through GetBaseAllChildren
		/// rather than sitting inside this iterator.
		/// </summary>
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach(IElement child in GetBaseAllChildren())
				yield return child;
			if(_Particles != null) {
				foreach(IElement child in _Particles)
					yield return child;
			}
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteXmlSequencedContentParticle))
				return;
			LiteXmlSequencedContentParticle casted = (LiteXmlSequencedContentParticle)source;
			if(casted._Particles != null) {
				_Particles = casted._Particles.DeepClone(options) as LiteXmlContentParticleCollection;
				SetParent(_Particles);
			}
		}
		
		/// <summary>
		/// Clears the list and refills it; a null collection leaves the group with an empty list.
		/// </summary>
		public void SetParticles(LiteElementCollection coll) {
			ParticlesList.Clear();
			AddParticles(coll);
		}
		
		public void AddParticles(LiteElementCollection coll) {
			if(coll == null)
				return;
			LiteElementHelper.AddElements(this, ParticlesList, coll);
		}
		
		public void AddParticle( LiteXmlContentParticle element ) {
			if( element == null )
				return;
			LiteElementHelper.AddElement(this, ParticlesList, element);
		}

		LiteXmlContentParticleCollection ParticlesList {
			get {
				if(_Particles == null)
					_Particles = new LiteXmlContentParticleCollection();
				return _Particles;
			}
		}

		public IXmlContentParticleCollection Particles {
			get {
				if(_Particles == null)
					return EmptyLiteElements.EmptyIXmlContentParticleCollection;
				return _Particles;
			}
		}

		/// <summary>
		/// Only a particle already in this group's list is swapped at its index; anything else goes
		/// to the base class.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_Particles != null && LiteElementHelper.Contains(_Particles, oldElement)) {
				LiteElementHelper.Replace(_Particles, oldElement, newElement);
				return;
			}
			base.ReplaceChild (oldElement, newElement);
		}
	}
}
