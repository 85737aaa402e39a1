/*
 * One detected host install: version, machine type, path and list label.
 */
using System;

namespace WordXUnifiedSetup {
  internal class Host { public int Version; public string Arch, Path; public override string ToString(){ return "MindManager " + Version + " — " + (Arch=="x64"?"64-bit":"32-bit"); } }
}
