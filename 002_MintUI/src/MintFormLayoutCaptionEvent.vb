' Declares the callback signature that receives caption layout event arguments.
Imports System.Windows.Forms

Friend Delegate Sub FormLayoutCaptionDelegate(e As FormLayoutCaptionEventArgs)
