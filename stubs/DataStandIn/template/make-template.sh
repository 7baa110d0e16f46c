#!/bin/bash
# Makes 038_View/src/DataTemplate.mdb, the empty database the first login copies to Data\Data.mdb: the one table no
# Upgrade code creates, __Menu, filled by the program's own FormMenu.MakeTree2DB (the hidden 生成 button) from its
# designer tree, through Common.DataBase and the stand-in provider (so the file is SQLite, as the stand-in reads it).
# Usage (from the repository root, after the stand-in, Common and Control have been built): stubs/DataStandIn/template/make-template.sh
set -e
cd "$(dirname "$0")/../../.."
root=$(pwd)
work=$(mktemp -d)
trap 'rm -rf "$work"' EXIT
cp stubs/DataStandIn/template/MakeTemplate.vb "$work/"
cat > "$work/MakeTemplate.vbproj" <<PROJ
<Project Sdk="Microsoft.NET.Sdk">
  <PropertyGroup>
    <RootNamespace>View</RootNamespace>
    <OutputType>Exe</OutputType>
    <StartupObject>View.MakeTemplate</StartupObject>
    <MyType>Console</MyType>
    <TargetFramework>net48</TargetFramework>
    <OptionStrict>Off</OptionStrict>
    <OutputPath>$work/bin/</OutputPath>
    <AppendTargetFrameworkToOutputPath>false</AppendTargetFrameworkToOutputPath>
  </PropertyGroup>
  <ItemGroup>
    <PackageReference Include="Microsoft.NETFramework.ReferenceAssemblies" Version="1.0.3" PrivateAssets="all" />
    <Reference Include="System.Windows.Forms" />
    <Reference Include="System.Configuration" />
    <Compile Include="$root/038_View/src/FormMenu.vb" />
    <Compile Include="$root/038_View/src/FormMenu.Designer.vb" />
    <None Include="$root/038_View/src/app.config" Link="app.config" />
    <ProjectReference Include="$root/039_Common/src/Common.vbproj" />
    <ProjectReference Include="$root/040_Control/src/Control.vbproj" />
    <ProjectReference Include="$root/stubs/DataStandIn/DataStandIn.vbproj" />
  </ItemGroup>
</Project>
PROJ
# built outside the repository's Directory.Build.props, with the same imports
cat > "$work/Directory.Build.props" <<'PROPS'
<Project>
  <ItemGroup>
    <Import Include="Microsoft.VisualBasic;System;System.Collections;System.Collections.Generic;System.Data;System.Drawing;System.Diagnostics;System.Windows.Forms;System.Linq" />
  </ItemGroup>
</Project>
PROPS
dotnet build "$work/MakeTemplate.vbproj" -nologo -v q -clp:ErrorsOnly
xvfb-run -a mono "$work/bin/MakeTemplate.exe" "$root/038_View/src/DataTemplate.mdb"
