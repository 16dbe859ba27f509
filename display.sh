#!/usr/bin/env bash
# Runs a command on a virtual display of two monitors side by side (1600x1200, and 1280x1024 to its
# right, joined by Xinerama), as the line efficiency screens expect: an X server with the dummy
# video driver, and openbox as its window manager. The display ends with the command. The forms'
# "Microsoft Sans Serif" is shown in Liberation Sans, which has its widths, so their texts take the
# room they were laid out for. Mono draws no line of text taller than its control, where Windows
# draws it clipped: glyphs are drawn 5% lower, so a line fits the height the controls give a font
# (the calendar's days), and fonts of 30 pixels and more at 80%, so the large figures of the line
# efficiency screens fit their rows.
set -uo pipefail
dir=$(mktemp -d)
cat > "$dir/xorg.conf" <<'EOF'
Section "Device"
  Identifier "Card0"
  Driver "dummy"
  VideoRam 64000
EndSection
Section "Device"
  Identifier "Card1"
  Driver "dummy"
  VideoRam 64000
EndSection
Section "Monitor"
  Identifier "Monitor0"
  HorizSync 5.0-1000.0
  VertRefresh 5.0-200.0
EndSection
Section "Screen"
  Identifier "Screen0"
  Device "Card0"
  Monitor "Monitor0"
  DefaultDepth 24
  SubSection "Display"
    Depth 24
    Modes "1600x1200"
  EndSubSection
EndSection
Section "Screen"
  Identifier "Screen1"
  Device "Card1"
  Monitor "Monitor0"
  DefaultDepth 24
  SubSection "Display"
    Depth 24
    Modes "1280x1024"
  EndSubSection
EndSection
Section "ServerLayout"
  Identifier "Layout0"
  Screen 0 "Screen0" 0 0
  Screen 1 "Screen1" RightOf "Screen0"
  Option "Xinerama" "on"
EndSection
EOF
cat > "$dir/fonts.conf" <<'EOF'
<?xml version="1.0"?>
<!DOCTYPE fontconfig SYSTEM "fonts.dtd">
<fontconfig>
  <include ignore_missing="yes">/etc/fonts/fonts.conf</include>
  <alias binding="same"><family>Microsoft Sans Serif</family><prefer><family>Liberation Sans</family></prefer></alias>
  <match target="font">
    <edit name="matrix" mode="assign"><times><name>matrix</name><matrix><double>1</double><double>0</double><double>0</double><double>0.95</double></matrix></times></edit>
  </match>
  <match target="font">
    <test name="pixelsize" compare="more_eq"><double>30</double></test>
    <edit name="matrix" mode="assign"><times><name>matrix</name><matrix><double>0.8</double><double>0</double><double>0</double><double>0.8</double></matrix></times></edit>
  </match>
</fontconfig>
EOF
export FONTCONFIG_FILE="$dir/fonts.conf"
n=90
while [ -e "/tmp/.X$n-lock" ]; do n=$((n + 1)); done
Xorg ":$n" -noreset -nolisten tcp -config "$dir/xorg.conf" -logfile "$dir/x.log" > /dev/null 2>&1 &
xpid=$!
wmpid=""
trap 'kill $wmpid $xpid 2> /dev/null; wait $xpid 2> /dev/null; rm -rf "$dir"' EXIT
for i in $(seq 1 100); do [ -S "/tmp/.X11-unix/X$n" ] && break; sleep 0.1; done
export DISPLAY=":$n"
# A window manager, which maximizes the maximized screens on their monitor and frames the dialogs.
openbox > /dev/null 2>&1 &
wmpid=$!
for i in $(seq 1 50); do xprop -root _NET_SUPPORTING_WM_CHECK 2> /dev/null | grep -q window && break; sleep 0.1; done
"$@"
