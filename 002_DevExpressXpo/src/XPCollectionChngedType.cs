/*
 * Collection change notifications: a handler signature plus serializable before and after phases
 * for add and remove.
 */
using System;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Exceptions;

namespace DevExpress.Xpo {
	public delegate void XPCollectionChangedEventHandler(object sender, XPCollectionChangedEventArgs e);
	[Serializable]
	public enum XPCollectionChangedType {
		BeforeAdd, AfterAdd, BeforeRemove, AfterRemove
	}
}
