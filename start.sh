#!/usr/bin/env bash
# README's start: installs what is missing (Mono, Xvfb, Liberation fonts), builds the program and starts it, under
# xvfb-run when there is no display. Mono draws no caption that doesn't fit, and its default sans-serif font is
# taller than the one the windows were laid out for: the program runs with Liberation Sans preferred for sans-serif.
set -euo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || [ ! -e /usr/share/fonts/truetype/liberation2/LiberationSans-Regular.ttf ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-devel xvfb fonts-liberation2 >/dev/null
fi
dotnet build src/CodeBase.vbproj -nologo -v:q -clp:ErrorsOnly
bin=src/bin/Debug/net48
cat > "$bin/fonts.conf" <<'X'
<?xml version="1.0"?>
<!DOCTYPE fontconfig SYSTEM "urn:fontconfig:fonts.dtd">
<fontconfig>
  <include ignore_missing="yes">/etc/fonts/fonts.conf</include>
  <match target="pattern">
    <test name="family"><string>sans-serif</string></test>
    <edit name="family" mode="prepend_first" binding="strong"><string>Liberation Sans</string></edit>
  </match>
</fontconfig>
X
export FONTCONFIG_FILE="$PWD/$bin/fonts.conf" MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono "$bin/CodeBase.exe"; fi
exec xvfb-run -a -s "-screen 0 1600x1000x24" mono "$bin/CodeBase.exe"
