' Upgrades one clsShape's Visio shape to the 2.1 format by rewriting its ShapeSheet cells in
' place. On Error Resume Next makes any failing step get skipped while the rest still run, and the
' version is stamped "2.1" regardless.
Imports Microsoft.Office.Interop.Visio

Module modShapeConverter

    Public Enum enmShapeType
        MUN
        FUN
        FCT
        DFL
        PST
    End Enum
    Friend Sub ActualizeShape(ByVal Shapetype As enmShapeType, ByVal oOneLORMEFENShape As clsShape)
        'convert a shape from an earlier version to
        'the actual version. Required to keep the documents updated by converting the LORMEFEN1.0.zdx shapes
        'into the LORMEFEN2.x.xx.zdxformat.
        On Error Resume Next
        Dim oShape As Shape = oOneLORMEFENShape.shaVisShape
        'add extra rows to visio-shape for data required later
        oShape.AddNamedRow(VisSectionIndices.visSectionUser, "1", 0)
        oShape.AddNamedRow(VisSectionIndices.visSectionUser, "2", 0)
        ' Both actions flip BeginArrow and EndArrow with SETF. The menu captions below use the
        ' same tests, so each caption matches its effect. For example, with BeginArrow 0, action 1
        ' sets BeginArrow 13 and EndArrow 0, and its menu reads "left".
        oShape("Actions.1.Action").Formula = "IF(BeginArrow>0;IF(EndArrow>0;SETF(""BeginArrow"";13)+SETF(""EndArrow"";0);SETF(""BeginArrow"";0)+SETF(""EndArrow"";13));SETF(""BeginArrow"";13)+SETF(""EndArrow"";0))"
        oShape("Actions.2.Action").Formula = "IF(BeginArrow>0;IF(EndArrow>0;SETF(""BeginArrow"";0)+SETF(""EndArrow"";13);SETF(""BeginArrow"";13)+SETF(""Endarrow"";13));SETF(""EndArrow"";13)+SETF(""BeginArrow"";13))"
        oShape("Actions.1.Menu").Formula = "IF(BeginArrow>0;IF(EndArrow>0;""left"";""right"");""left"")"
        oShape("Actions.2.Menu").Formula = "IF(BeginArrow>0;IF(EndArrow>0;""right"";""both"");""both"")"
        oShape("SpLine").Formula = "-120%"
        oShape("TxtHeight").Formula = "     GUARD (Char.Size * 2 * Para.SpLine * (-1))"
        ' Each row is looked up by name again before deletion.
        oShape.DeleteRow(oShape("Actions.begin").Section, oShape("Actions.begin").Row)
        oShape.DeleteRow(oShape("Actions.end").Section, oShape("Actions.end").Row)
        oShape.DeleteRow(oShape("Actions.both").Section, oShape("Actions.both").Row)
        ' GUARD keeps the double-click formula from being overwritten, so double-clicking always
        ' queues the "ToggleTools" marker event.
        oShape("EventDblClick").Formula = "GUARD(QUEUEMARKEREVENT(""ToggleTools""))"

        oOneLORMEFENShape.strVersion = "2.1"
    End Sub

End Module
